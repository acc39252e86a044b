' Stands in for JRO (Microsoft Jet and Replication Objects) on builds that are not on Windows: a replacement for the
' JRO compaction of a Jet database. The .mdb files are SQLite files here, so CompactDatabase writes a compacted copy of
' the source into the destination with VACUUM INTO (see stubs/OleDb.vb, the Jet replacement).
Namespace Global.JRO

    Public Interface JetEngine
        Sub CompactDatabase(ByVal SourceConnection As String, ByVal Destconnection As String)
    End Interface

    Public Class JetEngineClass
        Implements JetEngine

        ''' <summary>Both arguments are Jet connection strings; their Data Source is the file.</summary>
        Public Sub CompactDatabase(ByVal SourceConnection As String, ByVal Destconnection As String) Implements JetEngine.CompactDatabase
            Dim destination As String = Nothing
            System.Data.OleDb.OleDbConnection.ParseConnectionString(Destconnection).TryGetValue("data source", destination)
            Using source As New System.Data.OleDb.OleDbConnection(SourceConnection)
                source.Open()
                Using cmd As New Mono.Data.Sqlite.SqliteCommand("VACUUM INTO '" & System.Data.OleDb.JetSql.LocalPath(destination).Replace("'", "''") & "'", source.Sqlite)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End Sub
    End Class

End Namespace
