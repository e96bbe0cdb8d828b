' Declares the controls and the form-level state of an invoice entry form, whose layout and event
' wiring are built by InitializeComponent when the constructor runs. Controls are kept as
' WithEvents fields so that handler methods can attach to them with Handles clauses. The other
' fields hold DataTables, counters and flags that must outlive any single event handler call.
' Dispose frees the designer component container before the base form releases its own resources.
Imports System.Drawing.Printing
Imports System.Drawing.Color
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

Partial Public Class InvoiceEntryForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls, and assigning a new control to one
    ''' of these fields moves any attached handlers to the new instance.
    ''' </summary>
    Friend WithEvents enq2_butt As System.Windows.Forms.Button
    Friend WithEvents enq1_butt As System.Windows.Forms.Button
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents del_butt As System.Windows.Forms.Button
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents status As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents save_butt As System.Windows.Forms.Button
    Friend WithEvents new_butt As System.Windows.Forms.Button
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents down_butt As System.Windows.Forms.Button
    Friend WithEvents TextBox0 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox0 As System.Windows.Forms.ComboBox
    Friend WithEvents up_butt As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label0 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label9a As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents print_butt As System.Windows.Forms.Button
    Friend WithEvents exit_butt As System.Windows.Forms.Button

    Private components As System.ComponentModel.IContainer

    Dim textleave As Boolean
    Dim texti As Integer
    Dim texterr As Boolean
    Dim ChoiceKey, UpDownkey As Boolean
    Dim newflag As Boolean
    Dim Sortkey As String
    ''' <summary>
    ''' A bound of 50 gives each FldNo array 51 slots, indexed 0 to 50. Only the names followed by
    ''' (50) are arrays; the others in the same Dim are plain Integers starting at 0.
    ''' </summary>
    Dim tableno1, tableno1FldNo(50), tableno1DispfldMax As Integer
    Dim tableno2, tableno2FldNo(50), tableno2DispfldMax As Integer
    Dim selsqlstr1 As String
    ''' <summary>
    ''' Each of these DataTables is created with the form instance, so it is never Nothing when
    ''' first used, and its open counter starts at 0.
    ''' </summary>
    Dim seldt1 As New DataTable
    Dim seldbopenrst1 As Int32 = 0
    Dim selmaxrow1 As Int32
    Dim selsqlstr7 As String
    Dim seldt7 As New DataTable
    Dim seldbopenrst7 As Int32 = 0
    Dim selmaxrow7 As Int32
    Dim selsqlstr16 As String
    Dim seldt16 As New DataTable
    Dim seldbopenrst16 As Int32 = 0
    Dim selmaxrow16 As Int32
    Dim selsqlstr31 As String
    Dim seldt31 As New DataTable
    Dim seldbopenrst31 As Int32 = 0
    Dim selmaxrow31 As Int32
    Dim selsqlstr32 As String
    Dim seldt32 As New DataTable
    Dim seldbopenrst32 As Int32 = 0
    Dim selmaxrow32 As Int32
    Dim selsqlstr33 As String
    Dim seldt33 As New DataTable
    Dim seldbopenrst33 As Int32 = 0
    Dim selmaxrow33 As Int32

    ''' <summary>
    ''' Both arrays have 51 slots, indexed 0 to 50, and every slot is Nothing until code assigns a
    ''' control to it.
    ''' </summary>
    Dim textbox(50) As TextBox
    Dim ComboBox(50) As ComboBox

    Dim hinvperiod As Integer
    Dim allownegativestock, checknegativestock As Boolean
    Dim isPassedDeposit As Boolean
    ''' <summary>
    ''' Created with the form like the other DataTables, so row counts read from it start at 0
    ''' rather than failing on Nothing.
    ''' </summary>
    Dim myGridTable As New DataTable
    Dim Gridmaxrow As Integer

    'Datagrid variables
    Dim DataGridInited As Boolean
    Dim crow, ccol, rowIndex As Integer
    Dim cval As Object
    Dim lastrow, lastcol As Integer
    Dim lastval As Object
    Dim EnterCellTxt As Boolean
    Dim lastvalerr As Boolean
    Dim datagridexit As Boolean

    Dim recaltotamt As Boolean
    Dim defaultpaycash As String
    Dim _amountDecimalFactor As Integer
    ''' <summary>
    ''' These Double fields start at 0.0, so a rate that is read before it is set gives 0 in any
    ''' product that uses it.
    ''' </summary>
    Private payexchangerate1, payexchangerate2, payexchangerate3 As Double
    Private disp_cashexchange As Boolean
    Dim prdkeysel As String

    Dim printpgmname As String
    Dim _recordIndex As Integer
    Dim RecMax_i As Integer
    Dim CurrLv5Val, CurrLv4Val, CurrLv3Val, CurrLv2Val, CurrLv1Val As String
    Dim SaveLv5Val, SaveLv4Val, SaveLv3Val, SaveLv2Val, SaveLv1Val As String
    Dim GetRecEOF As Boolean
    Dim TMPLINE1, TMPLINE2 As String
    Dim xlObj As Object
    Dim xlObji As Integer
    Dim Delimiter1 As Char
    Dim toexcel As Boolean
    ''' <summary>
    ''' The explicit 0 is the same value an Integer field would get by default.
    ''' </summary>
    Dim printingno1 As Integer = 0
    Dim preview As Boolean
    Dim sqlstr1p As String
    Dim _invoiceHeaderTable As New DataTable
    Dim dbopenrst1p As Int32 = 0
    Dim maxrow1p As Int32
    Dim sqlstr2p As String
    Dim _invoiceItemTable As New DataTable
    Dim dbopenrst2p As Int32 = 0
    Dim maxrow2p As Int32

    ''' <summary>
    ''' InitializeComponent must run here, because until it does every WithEvents control field
    ''' above is still Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call, which is when managed objects such
        ' as the container may still be released.
        If disposing Then
            ' components stays Nothing if the designer created no components, so the check avoids
            ' a NullReferenceException.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs whatever the value of disposing, so the form's own handle is always
        ' released.
        MyBase.Dispose(disposing)
    End Sub
End Class
