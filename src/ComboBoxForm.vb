' These are the field declarations and disposal logic for a WinForms dialog. The form holds combo
' boxes, text boxes, date pickers, print radio buttons, a print document with its print and
' preview dialogs, and OK, print and exit buttons. Alongside the controls it keeps three parallel
' sets of selection-query state, a report DataTable, paired current and saved level strings, and
' running Double totals. Construction builds the controls, and Dispose releases the component
' container before the base form.
Imports System.Data
Imports MySql.Data.MySqlClient
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System

Partial Public Class ComboBoxForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these fields, and assigning a new control to a field
    ''' moves its handlers to that instance.
    ''' </summary>
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label0 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker5 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker4 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox0 As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents TextBox0 As System.Windows.Forms.TextBox
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    ''' <summary>
    ''' These two buttons are Public rather than Friend, so code outside the assembly can reach
    ''' them.
    ''' </summary>
    Public WithEvents ok_butt As System.Windows.Forms.Button
    Public WithEvents Printer_butt As System.Windows.Forms.Button
    Friend WithEvents RadioBut_print1 As System.Windows.Forms.RadioButton
    Friend WithEvents Group_print1 As System.Windows.Forms.GroupBox
    Friend WithEvents status As System.Windows.Forms.Label
    Friend WithEvents exit_butt As System.Windows.Forms.Button
    Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents RadioBut_print11 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioBut_print12 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioBut_print13 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioBut_print4 As System.Windows.Forms.RadioButton
    Friend WithEvents Label_print1 As System.Windows.Forms.Label
    Friend WithEvents RadioBut_print3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioBut_print2 As System.Windows.Forms.RadioButton
    Friend WithEvents Group_print2 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Labelfma As System.Windows.Forms.Label
    Friend WithEvents Labelfmb As System.Windows.Forms.Label

    ''' <summary>
    ''' Dispose releases this container. It stays Nothing when no component was added to it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Boolean flags start False and Integer counters start 0 until code sets them.
    ''' </summary>
    Private textleave As Boolean
    Private texti As Integer
    Private texterr As Boolean
    Private ChoiceKey As Boolean
    Private UpDownkey As Boolean
    Private tableno1 As Integer
    ''' <summary>
    ''' A VB bound of 50 gives 51 slots, indices 0 through 50. The same applies to the textbox and
    ''' ComboBox arrays.
    ''' </summary>
    Private tableno1FldNo(50) As Integer
    Private tableno1DispfldMax As Integer
    Private selsqlstr1 As String
    ''' <summary>
    ''' Each numbered selection set pairs a SQL string, a DataTable, an Integer result and a row
    ''' count. The tables are created with the form, so they are never Nothing on first use.
    ''' </summary>
    Private seldt1 As DataTable = New DataTable
    Private seldbopenrst1 As Integer = 0
    Private selmaxrow1 As Integer
    Private selsqlstr2 As String
    Private seldt2 As DataTable = New DataTable
    Private seldbopenrst2 As Integer = 0
    Private selmaxrow2 As Integer
    Private selsqlstr3 As String
    Private seldt3 As DataTable = New DataTable
    Private seldbopenrst3 As Integer = 0
    Private selmaxrow3 As Integer
    ''' <summary>
    ''' VB names are case-insensitive, so inside this class textbox and ComboBox refer to these
    ''' arrays. That is why the control types are written fully qualified. All slots are Nothing
    ''' until filled.
    ''' </summary>
    Private textbox(50) As System.Windows.Forms.TextBox
    Private ComboBox(50) As System.Windows.Forms.ComboBox
    Private printpgmname As String
    Private RowIndex As Integer
    Private RecMax_i As Integer
    ''' <summary>
    ''' Current and saved level strings start as Nothing, not as empty strings.
    ''' </summary>
    Private CurrLv5Val As String
    Private CurrLv4Val As String
    Private CurrLv3Val As String
    Private CurrLv2Val As String
    Private CurrLv1Val As String
    Private SaveLv5Val As String
    Private SaveLv4Val As String
    Private SaveLv3Val As String
    Private SaveLv2Val As String
    Private SaveLv1Val As String
    Private GetRecEOF As Boolean
    Private TMPLINE1 As String
    Private TMPLINE2 As String
    ''' <summary>
    ''' Declared As Object, so any member call on it is resolved at run time.
    ''' </summary>
    Private xlObj As Object
    Private ExcelRowIndex As Integer
    Private Delimiter1 As Char
    Private toexcel As Boolean
    ''' <summary>
    ''' Totals start at 0.0 with each new form.
    ''' </summary>
    Private DayAmtTotal As Double
    Private MonthAmtTotal As Double
    Private AmtGTotal As Double
    Private DayPlAmtTotal As Double
    Private MonthPlAmtTotal As Double
    Private AmtPlGTotal As Double
    Private SaveDate As String
    Private SaveMonth As String

    Private sqlstr1 As String
    ''' <summary>
    ''' This report table follows the same SQL string, table, result and row count layout as the
    ''' selection sets.
    ''' </summary>
    Private ReportTable As New DataTable
    Private dbopenrst1 As Integer = 0
    Private maxrow1 As Integer

    ''' <summary>
    ''' InitializeComponent creates and places the WithEvents controls. Field initializers such as
    ''' the DataTables run before this body.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' disposing is True for an explicit Dispose call, so managed components are released only
    ''' then. The base class is disposed in both cases, last.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
