' Stand-in for System.Data.OleDb and the Jet provider, which Mono does not have. Only the members
' the program calls. The work is done for real on an SQLite file (Mono.Data.Sqlite) at the Data
' Source that the connection string names; ? parameters bind by position as in Jet, and Access's
' val() is given to SQLite as a function. The Jet database password is not used.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Friend Inner As SqliteConnection

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(ValFunction))
        End Sub

        Public Sub New(ByVal connectionString As String)
            Dim source As String = ""
            For Each part As String In connectionString.Split(";"c)
                Dim eq As Integer = part.IndexOf("="c)
                ' Only the Data Source key is read; every other key, Provider and password
                ' included, is dropped, so a string that names no Data Source opens SQLite on an
                ' empty source.
                If eq > 0 AndAlso part.Substring(0, eq).Trim().ToLower() = "data source" Then
                    source = part.Substring(eq + 1).Trim()
                End If
            Next
            Inner = New SqliteConnection("Data Source=" & source)
        End Sub

        Public Sub Open()
            Inner.Open()
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub
    End Class

    Public Class OleDbParameter
        Friend Inner As SqliteParameter

        Public Sub New(ByVal name As String, ByVal value As Object)
            ' Unnamed, so that SQLite binds it to the next ? by position.
            Inner = New SqliteParameter()
            Inner.Value = value
        End Sub

        Friend Sub New(ByVal parameter As SqliteParameter)
            Inner = parameter
        End Sub

        Public Property Value As Object
            Get
                Return Inner.Value
            End Get
            Set(ByVal newValue As Object)
                Inner.Value = newValue
            End Set
        End Property
    End Class

    Public Class OleDbParameterCollection
        Private ReadOnly cmd As SqliteCommand

        Friend Sub New(ByVal command As SqliteCommand)
            cmd = command
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As OleDbParameter
            Get
                ' Each read wraps the SQLite parameter in a new object, so two reads of one index
                ' are not the same object, unlike OleDb, which returns the same parameter.
                Return New OleDbParameter(CType(cmd.Parameters(index), SqliteParameter))
            End Get
        End Property

        Public Function Add(ByVal value As OleDbParameter) As OleDbParameter
            cmd.Parameters.Add(value.Inner)
            Return value
        End Function

        Public Function AddWithValue(ByVal name As String, ByVal value As Object) As OleDbParameter
            Return Add(New OleDbParameter(name, value))
        End Function
    End Class

    Public Class OleDbCommand
        Friend Inner As SqliteCommand
        Private conn As OleDbConnection

        Public Sub New(ByVal commandText As String, ByVal connection As OleDbConnection)
            conn = connection
            Inner = New SqliteCommand(commandText, connection.Inner)
        End Sub

        Friend Sub New(ByVal command As SqliteCommand)
            Inner = command
        End Sub

        Public ReadOnly Property Connection As OleDbConnection
            Get
                Return conn
            End Get
        End Property

        Public ReadOnly Property Parameters As OleDbParameterCollection
            Get
                Return New OleDbParameterCollection(Inner)
            End Get
        End Property

        Public Function ExecuteNonQuery() As Integer
            Return Inner.ExecuteNonQuery()
        End Function
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable
        Friend Inner As SqliteDataAdapter

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnectionString As String)
            Dim conn As New OleDbConnection(selectConnectionString)
            Inner = New SqliteDataAdapter(New SqliteCommand(selectCommandText, conn.Inner))
        End Sub

        Public ReadOnly Property SelectCommand As OleDbCommand
            Get
                ' This wrapper's Connection is Nothing, unlike OleDb, where the adapter's select
                ' command carries the connection it made.
                Return New OleDbCommand(Inner.SelectCommand)
            End Get
        End Property

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Return Inner.Fill(dataTable)
        End Function

        Public Function Update(ByVal dataTable As DataTable) As Integer
            Return Inner.Update(dataTable)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    Public Class OleDbCommandBuilder
        Private ReadOnly Inner As SqliteCommandBuilder

        Public Sub New(ByVal adapter As OleDbDataAdapter)
            Inner = New SqliteCommandBuilder(adapter.Inner)
        End Sub
    End Class

    ' Access's val(): the number at the start of a text, 0 when there is none.
    <SqliteFunction(Name:="val", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Public Class ValFunction
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Return Microsoft.VisualBasic.Val(args(0) & "")
        End Function
    End Class
End Namespace
