' Declares the controls and per-instance state of a Windows Forms form: combo boxes, text boxes,
' date pickers, radio buttons in two group boxes, print dialogs and buttons, plus query strings,
' data tables, level values and running totals. The constructor calls InitializeComponent, and
' Dispose releases the component container before handing off to the base form.
Partial Public Class DataEntryForm2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets methods attach to these controls' events through Handles clauses, and Friend
    ''' makes each field reachable from anywhere in the same assembly.
    ''' </summary>
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents status As System.Windows.Forms.Label
    Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents RadioBut_print11 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioBut_print12 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioBut_print13 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioBut_print4 As System.Windows.Forms.RadioButton
    Friend WithEvents Label_print1 As System.Windows.Forms.Label
    Friend WithEvents Labelfmb As System.Windows.Forms.Label
    Friend WithEvents Labelfma As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents Group_print2 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents RadioBut_print2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioBut_print3 As System.Windows.Forms.RadioButton
    Friend WithEvents Group_print1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents DateTimePicker5 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker4 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label0 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox0 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox0 As System.Windows.Forms.TextBox
    Friend WithEvents RadioBut_print1 As System.Windows.Forms.RadioButton
    Friend WithEvents exit_butt As System.Windows.Forms.Button
    ''' <summary>
    ''' Unlike the other controls, these two buttons are Public, so code outside the assembly can
    ''' also reach them.
    ''' </summary>
    Public WithEvents Printer_butt As System.Windows.Forms.Button
    Public WithEvents ok_butt As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' A class-level Dim is Private, and these flags start False for every new form instance.
    ''' </summary>
    Dim textleave, ChoiceKey, UpDownkey As Boolean
    Dim texti As Integer
    Dim texterr As Boolean

    Dim tableno1 As Integer
    ''' <summary>
    ''' The (50) bound applies only to the array, giving indices 0 to 50, so 51 slots;
    ''' tableno1DispfldMax is a plain Integer.
    ''' </summary>
    Dim tableno1FldNo(50), tableno1DispfldMax As Integer
    Dim selsqlstr1 As String
    ''' <summary>
    ''' Each DataTable is created along with the form, so these fields are not Nothing when the form
    ''' starts.
    ''' </summary>
    Dim seldt1 As New DataTable()
    Dim seldbopenrst1 As Integer = 0
    Dim selmaxrow1 As Integer
    Dim selsqlstr2 As String
    Dim seldt2 As New DataTable()
    Dim seldbopenrst2 As Integer = 0
    Dim selmaxrow2 As Integer
    Dim selsqlstr3 As String
    Dim seldt3 As New DataTable()
    Dim seldbopenrst3 As Integer = 0
    Dim selmaxrow3 As Integer

    ''' <summary>
    ''' Both arrays hold 51 slots (0 to 50), and every slot stays Nothing until a control is
    ''' assigned to it.
    ''' </summary>
    Dim textbox(50) As TextBox
    Dim ComboBox(50) As ComboBox
    Dim printpgmname As String
    Dim _reportRowIndex, RecMax_i As Integer
    ''' <summary>
    ''' Each of these level strings starts as Nothing.
    ''' </summary>
    Dim CurrLv5Val, CurrLv4Val, CurrLv3Val, CurrLv2Val, CurrLv1Val As String
    Dim SaveLv5Val, SaveLv4Val, SaveLv3Val, SaveLv2Val, SaveLv1Val As String
    Dim GetRecEOF As Boolean
    Dim TMPLINE1, TMPLINE2 As String

    ''' <summary>
    ''' Because xlObj is typed Object, member calls on it bind at run time and compile only with
    ''' Option Strict Off.
    ''' </summary>
    Dim xlObj As Object
    Dim _excelRow As Integer
    Dim Delimiter1 As Char
    Dim toexcel As Boolean

    ''' <summary>
    ''' These Double accumulators start at 0.0 and belong to each form instance.
    ''' </summary>
    Dim DayQty, MonthQty, _quantityGrandTotal As Double
    Dim DayAmt, MonthAmt, AmtGtot As Double
    Dim DayCost, MonthCost, CostGtot As Double
    Dim DayPL, MonthPL, PLGtot As Double
    Dim SaveDate, SaveMonth As String

    Dim sqlstr1 As String
    Dim _reportTable As New DataTable()
    Dim dbopenrst1 As Integer = 0
    Dim maxrow1 As Integer

    ''' <summary>
    ''' The controls are built in InitializeComponent, so they exist once this constructor returns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call, so the components are released here
        ' and not from the finalizer.
        If disposing Then
            ' components can be Nothing when no container-owned component was ever created, and
            ' this check avoids a NullReferenceException.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs whether disposing is True or False.
        MyBase.Dispose(disposing)
    End Sub

End Class
