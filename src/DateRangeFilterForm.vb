' Declares the controls and working state of a Windows Forms dialog that takes filter input
' through text boxes, combo boxes and two date pickers, and offers print choices through radio
' buttons and print preview, print dialog and print document components. Fields pair each SQL
' string with a DataTable buffer, a status integer and a row count, and further fields track
' report position, key values and running totals. Option Strict Off allows the late-bound calls
' that the Object-typed xlObj field needs. The constructor builds the controls, and Dispose
' releases the components container.
Option Strict Off
Option Explicit On
Imports MySql.Data.MySqlClient

Partial Public Class DateRangeFilterForm
    Inherits System.Windows.Forms.Form          '需要用到LEAVE事件的用此行FORM   

    ''' <summary>
    ''' WithEvents lets methods with Handles clauses receive these controls' events, and reassigning
    ''' a field moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents TextBox0 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox0 As System.Windows.Forms.ComboBox
    Friend WithEvents DateTimePicker4 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker5 As System.Windows.Forms.DateTimePicker
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents status As System.Windows.Forms.Label
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Public WithEvents ok_butt As System.Windows.Forms.Button
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Public WithEvents Printer_butt As System.Windows.Forms.Button
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents RadioBut_print1 As System.Windows.Forms.RadioButton
    Friend WithEvents Group_print1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioBut_print3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioBut_print2 As System.Windows.Forms.RadioButton
    Friend WithEvents Group_print2 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Labelfma As System.Windows.Forms.Label
    Friend WithEvents Labelfmb As System.Windows.Forms.Label
    Friend WithEvents Label_print1 As System.Windows.Forms.Label
    Friend WithEvents RadioBut_print4 As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents RadioBut_print13 As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents RadioBut_print12 As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Friend WithEvents exit_butt As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents RadioBut_print11 As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label0 As System.Windows.Forms.Label

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    'textleave=true 表示正常狀況下離開  false表示空白或錯誤離開
    Dim textleave As Boolean
    Dim texti As Integer
    Dim texterr As Boolean    '檢查欄位內容有無錯誤 有錯為true 無錯為false

    Dim ChoiceKey As Boolean    '檢查是按了ENTER 進入選項   跳開現行欄的lostFocus

    Dim UpDownkey As Boolean   '檢查是按了上下箭頭鍵  按了上下箭頭鍵時不能用滑鼠  false為正常  true為有按上下箭頭鍵

    '主檔讀取
    Private tableno1 As Integer
    ''' <summary>
    ''' VB array bounds are upper bounds, so this holds 51 integers, indices 0 to 50, all starting
    ''' at 0.
    ''' </summary>
    Private tableno1FldNo(50) As Integer
    Private tableno1DispfldMax As Integer
    Private selsqlstr1 As String
    ''' <summary>
    ''' Created with the form, so this table is never Nothing, even before any query has filled it.
    ''' </summary>
    Private seldt1 As New DataTable
    Private seldbopenrst1 As Integer = 0
    Private selmaxrow1 As Integer
    '主檔讀取
    Private selsqlstr2 As String
    Private seldt2 As New DataTable
    Private seldbopenrst2 As Integer = 0
    Private selmaxrow2 As Integer
    '副檔讀取
    Private selsqlstr3 As String
    Private seldt3 As New DataTable
    Private seldbopenrst3 As Integer = 0
    Private selmaxrow3 As Integer
    ''' <summary>
    ''' The array has 51 slots, indices 0 to 50, that start as Nothing; each slot must be assigned a
    ''' control before it is used.
    ''' </summary>
    Private textbox(50) As TextBox    ' textbox 陣列, 目的在net 中可動態調整大小 然在5.0中變為50為最大  須執行時給值
    Private ComboBox(50) As ComboBox  ' combobox 陣列, 目的在net 中可動態調整大小 然在5.0中變為50為最大  須執行時給值

    '列印參數
    Dim printpgmname As String     '列印的檔案名
    ''' <summary>
    ''' Dim at class level declares Private fields; both counters start at 0.
    ''' </summary>
    Dim _reportIndex, RecMax_i As Integer    '記錄資料庫內筆數 目前為第幾筆
    Dim CurrLv5Val, CurrLv4Val, CurrLv3Val, CurrLv2Val, CurrLv1Val As String  '目前的五個關鍵字
    Dim SaveLv5Val, SaveLv4Val, SaveLv3Val, SaveLv2Val, SaveLv1Val As String  '最後一筆關鍵字檢查用
    Dim GetRecEOF As Boolean   ' 為true 表示資料已讀完
    Dim TMPLINE1, TMPLINE2 As String   '一筆資料的變數
    ''' <summary>
    ''' Typed as Object, so its members are resolved only at run time, which Option Strict Off
    ''' permits.
    ''' </summary>
    Dim xlObj As Object
    ''' <summary>
    ''' Starts at 0 like every Integer field here, so any row numbering begins from that value.
    ''' </summary>
    Dim _excelRowIndex As Integer
    Dim Delimiter1 As Char
    Dim toexcel As Boolean
    '列印參數

    Dim sqlstr1 As String
    ''' <summary>
    ''' Like the seldt tables, this table exists from construction onward.
    ''' </summary>
    Dim _dataTable As New DataTable
    Dim dbopenrst1 As Integer = 0
    Dim maxrow1 As Integer

    ''' <summary>
    ''' Doubles start at 0.0; being Public, other code can read or reset these totals.
    ''' </summary>
    Public DayAmtTotal, MonthAmtTotal, AmtGTotal As Double  '日小計,月小計,合計變數
    ''' <summary>
    ''' These strings start as Nothing, which compares equal to "" in VB string comparisons.
    ''' </summary>
    Public SaveDate, SaveMonth As String   '日期,月份變數

    ''' <summary>
    ''' InitializeComponent must run first, so the WithEvents fields hold live controls before any
    ''' handler or other code touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Container components are released only on an explicit Dispose, not on the finalizer
        ' path, while MyBase.Dispose runs in both cases.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
