' Stand-in for the Jet OLE DB provider, a Windows DLL that can't be had here. It keeps the
' provider's type names, so the site's OleDb calls run unchanged, and hands the SQL on to SQLite
' through Mono.Data.Sqlite: the Jet string's Data Source (webdb/Nwind.mdb) is a SQLite file.
Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Friend ReadOnly Connection As Mono.Data.Sqlite.SqliteConnection

        Public Sub New(ByVal connectionString As String)
            Dim builder As New Common.DbConnectionStringBuilder()
            builder.ConnectionString = connectionString
            Connection = New Mono.Data.Sqlite.SqliteConnection("Data Source=" & CStr(builder("Data Source")))
        End Sub

        Public Sub Open()
            Connection.Open()
        End Sub

        Public Sub Close()
            Connection.Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        ReadOnly mAdapter As Mono.Data.Sqlite.SqliteDataAdapter

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            mAdapter = New Mono.Data.Sqlite.SqliteDataAdapter(selectCommandText, selectConnection.Connection)
        End Sub

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Return mAdapter.Fill(dataTable)
        End Function

        Public Function Fill(ByVal dataSet As DataSet) As Integer
            Return mAdapter.Fill(dataSet)
        End Function
    End Class

    Public Class OleDbCommand
        ReadOnly mCommand As Mono.Data.Sqlite.SqliteCommand

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            mCommand = New Mono.Data.Sqlite.SqliteCommand(cmdText, connection.Connection)
        End Sub

        Public Function ExecuteReader(ByVal behavior As CommandBehavior) As OleDbDataReader
            Return New OleDbDataReader(mCommand.ExecuteReader(behavior))
        End Function
    End Class

    ' Reads the SQLite result row by row; with CommandBehavior.CloseConnection, Close also
    ' closes the connection.
    Public Class OleDbDataReader
        ReadOnly mReader As Mono.Data.Sqlite.SqliteDataReader

        Friend Sub New(ByVal reader As Mono.Data.Sqlite.SqliteDataReader)
            mReader = reader
        End Sub

        Public Function Read() As Boolean
            Return mReader.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return mReader(name)
            End Get
        End Property

        Public Sub Close()
            mReader.Close()
        End Sub
    End Class

End Namespace
