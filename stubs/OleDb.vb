' Stand-in for the Jet engine behind System.Data.OleDb, which Mono does not implement. It is
' compiled into the program on non-Windows builds under the same full names and hands the work on
' to SQLite through Mono.Data.Sqlite, so a task's .mdb file is a SQLite database here. The SQL
' passes through unchanged; "?" parameters bind by position, as in OleDb. Only the members FrmGet
' calls are here.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Friend ReadOnly Sqlite As SqliteConnection

        ' "Provider = ...;Data Source =<path>": the path, with "\" turned into "/".
        Public Sub New(ByVal ConnectionString As String)
            Dim DataSource As String = ""
            For Each Part As String In ConnectionString.Split(";"c)
                Dim i As Integer = Part.IndexOf("="c)
                If i > 0 AndAlso String.Equals(Part.Substring(0, i).Trim, "Data Source", StringComparison.OrdinalIgnoreCase) Then
                    DataSource = Part.Substring(i + 1).Trim.Replace("\", "/")
                End If
            Next
            Sqlite = New SqliteConnection("Data Source=" & DataSource & ";FailIfMissing=True")
        End Sub

        Public Sub Open()
            Sqlite.Open()
        End Sub

        Public Sub Close()
            Sqlite.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Sqlite.Dispose()
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Private ReadOnly Command As SqliteCommand

        Friend Sub New(ByVal Command As SqliteCommand)
            Me.Command = Command
        End Sub

        ' OleDb ignores the name and binds by position, so the SQLite parameter stays unnamed.
        Public Sub AddWithValue(ByVal ParameterName As String, ByVal Value As Object)
            Dim Parameter As New SqliteParameter
            Parameter.Value = Value
            Command.Parameters.Add(Parameter)
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Friend ReadOnly Sqlite As SqliteCommand
        Public ReadOnly Parameters As OleDbParameterCollection

        Public Sub New(ByVal CommandText As String, ByVal Connection As OleDbConnection)
            Sqlite = New SqliteCommand(CommandText, Connection.Sqlite)
            Parameters = New OleDbParameterCollection(Sqlite)
        End Sub

        Public Function ExecuteScalar() As Object
            Return Sqlite.ExecuteScalar()
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return Sqlite.ExecuteNonQuery()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Sqlite.Dispose()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly Command As OleDbCommand

        Public Sub New(ByVal SelectCommandText As String, ByVal Connection As OleDbConnection)
            Command = New OleDbCommand(SelectCommandText, Connection)
        End Sub

        Public Function Fill(ByVal DataSet As DataSet, ByVal SrcTable As String) As Integer
            Using Adapter As New SqliteDataAdapter(Command.Sqlite)
                Return Adapter.Fill(DataSet, SrcTable)
            End Using
        End Function
    End Class
End Namespace
