' Stand-in for the Jet OLE DB provider (System.Data.OleDb), which Mono does not implement.
' It declares only the members that the pages call and hands the work on to Mono.Data.Sqlite,
' on the file that "Data Source=" names in the connection string. Parameters bind by position,
' as OLE DB binds them, and Jet's "Delete * From" runs as "Delete From".
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Public ConnectionString As String
        Friend Inner As SqliteConnection

        Public Sub Open()
            Dim Source As String = Mid(ConnectionString, InStr(1, ConnectionString, "Data Source=", CompareMethod.Text) + 12)
            Inner = New SqliteConnection("Data Source=" & Split(Source, ";")(0))
            Inner.Open()
        End Sub

        ''' <summary>
        ''' Throws when Open was never called, because Inner is still Nothing; the real
        ''' OleDbConnection's Close can be called at any time without error.
        ''' </summary>
        Public Sub Close()
            Inner.Close()
        End Sub
    End Class

    Public Class OleDbParameter
        Friend Value As Object

        ''' <summary>
        ''' Drops Name and keeps only the value, unlike the real OleDbParameter, which keeps it as
        ''' ParameterName.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal Value As Object)
            Me.Value = Value
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Friend Items As New List(Of OleDbParameter)

        Public Function Add(ByVal Parameter As OleDbParameter) As OleDbParameter
            Items.Add(Parameter)
            Return Parameter
        End Function

        Public Function AddWithValue(ByVal Name As String, ByVal Value As Object) As OleDbParameter
            Return Add(New OleDbParameter(Name, Value))
        End Function

        Public Sub Clear()
            Items.Clear()
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable
        Public Connection As OleDbConnection
        Public CommandText As String
        Public ReadOnly Parameters As New OleDbParameterCollection

        Public Sub New(ByVal CommandText As String, ByVal Connection As OleDbConnection)
            Me.CommandText = CommandText
            Me.Connection = Connection
        End Sub

        ' A SQLite command with the Jet text turned into SQLite's and the values bound in order.
        Friend Function ToSqlite() As SqliteCommand
            Dim Sql As String = Text.RegularExpressions.Regex.Replace(CommandText, "^\s*Delete\s+\*\s+From\b", "Delete From", Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim Cmd As New SqliteCommand(Sql, Connection.Inner)
            For Each P As OleDbParameter In Parameters.Items
                Dim Bound As New SqliteParameter()
                Bound.Value = P.Value
                Cmd.Parameters.Add(Bound)
            Next
            Return Cmd
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(ToSqlite().ExecuteReader())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return ToSqlite().ExecuteNonQuery()
        End Function

        ''' <summary>
        ''' Does nothing, unlike the real OleDbCommand, which disposes itself as a component.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbDataReader
        Private Inner As SqliteDataReader

        Friend Sub New(ByVal Inner As SqliteDataReader)
            Me.Inner = Inner
        End Sub

        Public Function Read() As Boolean
            Return Inner.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal Name As String) As Object
            Get
                Return Inner(Name)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Object
            Get
                Return Inner(Index)
            End Get
        End Property

        Public Sub Close()
            Inner.Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Public SelectCommand As OleDbCommand

        Public Sub New(ByVal Sql As String, ByVal Connection As OleDbConnection)
            SelectCommand = New OleDbCommand(Sql, Connection)
        End Sub

        Public Sub New(ByVal Command As OleDbCommand)
            SelectCommand = Command
        End Sub

        Public Function Fill(ByVal DataSet As DataSet, ByVal Table As String) As Integer
            Return New SqliteDataAdapter(SelectCommand.ToSqlite()).Fill(DataSet, Table)
        End Function
    End Class

End Namespace
