' Stand-in for the Visual FoxPro OLE DB provider (Provider=VFPOLEDB.1), which cannot be had off
' Windows. It holds only the members that Pretserver calls and hands the work on to SQLite through
' Mono.Data.Sqlite: the connection string's Data Source names the SQLite file that stands in for the
' database container, "?" placeholders are bound by position, and FoxPro's alltrim() is registered.
Imports Mono.Data.Sqlite

Namespace System.Data.OleDb

    Public Class OleDbConnection
        Friend ReadOnly Connection As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            Dim builder As New Global.System.Data.Common.DbConnectionStringBuilder
            builder.ConnectionString = connectionString
            Connection = New SqliteConnection("Data Source=" & builder("Data Source").ToString)
        End Sub

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(AllTrim))
        End Sub

        Public Sub Open()
            Connection.Open()
        End Sub

        Public Sub Close()
            Connection.Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Private ReadOnly command As SqliteCommand

        Public Sub New(ByVal text As String, ByVal connection As OleDbConnection)
            command = New SqliteCommand(text, connection.Connection)
        End Sub

        Public ReadOnly Property Parameters() As OleDbParameterCollection
            Get
                Return New OleDbParameterCollection(command.Parameters)
            End Get
        End Property

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(command.ExecuteReader())
        End Function
    End Class

    Public Class OleDbParameterCollection
        Private ReadOnly parameters As SqliteParameterCollection

        Friend Sub New(ByVal parameters As SqliteParameterCollection)
            Me.parameters = parameters
        End Sub

        ' The name is not used: each value fills the next "?" of the text.
        Public Sub AddWithValue(ByVal name As String, ByVal value As Object)
            parameters.Add(New SqliteParameter With {.Value = value})
        End Sub
    End Class

    Public Class OleDbDataReader
        Private ReadOnly reader As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            Me.reader = reader
        End Sub

        Public Function Read() As Boolean
            Return reader.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return reader(name)
            End Get
        End Property

        Public Sub Close()
            reader.Close()
        End Sub
    End Class

    ' FoxPro's ALLTRIM(): the text without its leading and trailing spaces.
    <SqliteFunction(Name:="alltrim", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class AllTrim
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Return Convert.ToString(args(0)).Trim(" "c)
        End Function
    End Class
End Namespace
