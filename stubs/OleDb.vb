' Stand-in for the OLE DB provider (System.Data.OleDb), which Mono does not implement. It has only the
' members that the project calls and runs the given SQL as written on SQLite, through Mono's own
' Mono.Data.Sqlite, on the file that the connection string's Data Source names.
' Compiled into QueryTable, where Visual Basic prefers it to System.Data's OLE DB classes.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb
    Public Class OleDbConnection
        Public Property ConnectionString As String
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly Values As New List(Of Object)

        ' OLE DB binds each ? by position, so the name is not used.
        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Values.Add(value)
        End Sub
    End Class

    Public Class OleDbCommand
        Friend ReadOnly CommandText As String
        Friend ReadOnly Connection As OleDbConnection
        Public ReadOnly Parameters As New OleDbParameterCollection

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Public SelectCommand As OleDbCommand

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Dim Builder As New Common.DbConnectionStringBuilder
            Builder.ConnectionString = SelectCommand.Connection.ConnectionString
            Using Conn As New SqliteConnection("Data Source=" & CStr(Builder("Data Source")) & ";FailIfMissing=True")
                Using Cmd As New SqliteCommand(SelectCommand.CommandText, Conn)
                    For Each Value As Object In SelectCommand.Parameters.Values
                        Cmd.Parameters.Add(New SqliteParameter With {.Value = Value})
                    Next
                    Return New SqliteDataAdapter(Cmd).Fill(dataSet, srcTable)
                End Using
            End Using
        End Function
    End Class
End Namespace

Namespace Global.OleDb
    ' Form1's OleDb.OleDbConnection, reached through the System.Data import, would be ambiguous
    ' between System.Data and this stand-in; the global namespace is searched before imports.
    Public Class OleDbConnection
        Inherits Global.System.Data.OleDb.OleDbConnection
    End Class
End Namespace
