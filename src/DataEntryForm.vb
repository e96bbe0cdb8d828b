' Declares the data entry form's controls and the fields shared by the rest of the class. The
' constructor builds the controls through InitializeComponent, and Dispose releases the component
' container when the form is disposed. The fields after the region are form-level state that lives
' as long as the form instance, so values one member sets stay visible to later calls. Among them
' are three parallel groups, each with query text, a result table, an open result and a row count.
Imports MySql.Data.MySqlClient 'for MySQL
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.FileIO

Partial Public Class DataEntryForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form 設計工具產生的程式碼 "

    ''' <summary>
    ''' InitializeComponent must run first, because until it has run every WithEvents control field
    ''' is still Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form 覆寫 Dispose 以清除元件清單。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose call; when disposing is False, other
        ' managed objects may already be finalized, so they are left alone.
        If disposing Then
            ' components stays Nothing if no non-visual components were created, so this check
            ' avoids a NullReferenceException.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs on both paths, so the base Form always releases its own window handle and
        ' resources.
        MyBase.Dispose(disposing)
    End Sub

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label0 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker4 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker5 As System.Windows.Forms.DateTimePicker
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Unlike the other controls, these two buttons are declared Public, so code outside the
    ''' assembly can reach them.
    ''' </summary>
    Public WithEvents ok_butt As System.Windows.Forms.Button
    Public WithEvents Printer_butt As System.Windows.Forms.Button
    Friend WithEvents RadioBut_print1 As System.Windows.Forms.RadioButton
    Friend WithEvents Group_print1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioBut_print3 As System.Windows.Forms.RadioButton
    Friend WithEvents ComboBox0 As System.Windows.Forms.ComboBox
    Friend WithEvents RadioBut_print2 As System.Windows.Forms.RadioButton
    Friend WithEvents Group_print2 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox0 As System.Windows.Forms.TextBox
    Friend WithEvents Labelfma As System.Windows.Forms.Label
    Friend WithEvents Labelfmb As System.Windows.Forms.Label
    Friend WithEvents Label_print1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents RadioBut_print4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioBut_print13 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioBut_print12 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioBut_print11 As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents status As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents exit_butt As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton72 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton71 As System.Windows.Forms.RadioButton
    Friend WithEvents ComboBox8 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox9 As System.Windows.Forms.ComboBox
#End Region
    Dim textleave As Boolean
    Dim texti As Integer
    Dim texterr As Boolean
    Dim ChoiceKey As Boolean
    Dim UpDownkey As Boolean
    Dim tableno1 As Integer
    ''' <summary>
    ''' VB array bounds are upper bounds, so this array holds 51 entries, indices 0 to 50.
    ''' </summary>
    Dim tableno1FldNo(50) As Integer
    Dim tableno1DispfldMax As Integer
    Dim selsqlstr1 As String
    ''' <summary>
    ''' Created with New, so the table exists, empty, before anything fills it; the same holds for
    ''' seldt2, seldt3 and _dataTable.
    ''' </summary>
    Dim seldt1 As New DataTable
    ''' <summary>
    ''' Starts at 0 before any result is recorded; seldbopenrst2, seldbopenrst3 and dbopenrst1 start
    ''' the same way.
    ''' </summary>
    Dim seldbopenrst1 As Integer = 0
    Dim selmaxrow1 As Integer
    Dim selsqlstr2 As String
    Dim seldt2 As New DataTable
    Dim seldbopenrst2 As Integer = 0
    Dim selmaxrow2 As Integer
    Dim selsqlstr3 As String
    Dim seldt3 As New DataTable
    Dim seldbopenrst3 As Integer = 0
    Dim selmaxrow3 As Integer
    ''' <summary>
    ''' Like tableno1FldNo, each of these arrays has 51 slots, all Nothing until control references
    ''' are stored in them.
    ''' </summary>
    Dim textbox(50) As TextBox
    Dim ComboBox(50) As ComboBox
    Dim printpgmname As String
    Dim _reportIndex As Integer
    Dim RecMax_i As Integer
    Dim CurrLv5Val As String
    Dim CurrLv4Val As String
    Dim CurrLv3Val As String
    Dim CurrLv2Val As String
    Dim CurrLv1Val As String
    Dim SaveLv5Val As String
    Dim SaveLv4Val As String
    Dim SaveLv3Val As String
    Dim SaveLv2Val As String
    Dim SaveLv1Val As String
    Dim GetRecEOF As Boolean
    Dim TMPLINE1 As String
    Dim TMPLINE2 As String
    ''' <summary>
    ''' Typed As Object, so any member access on it is bound late, at run time, rather than checked
    ''' at compile time.
    ''' </summary>
    Dim xlObj As Object
    Dim _excelObjectIndex As Integer
    ''' <summary>
    ''' A single Char, so a delimiter stored here can only be one character long.
    ''' </summary>
    Private Delimiter1 As Char
    Private toexcel As Boolean
    Dim _sqlText As String
    Dim _dataTable As New DataTable
    Dim dbopenrst1 As Integer = 0
    Dim maxrow1 As Integer
    Dim selqty As Boolean
    Dim selmaxno As Integer
End Class
