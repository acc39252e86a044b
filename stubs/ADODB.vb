' Stand-in for ADODB (Microsoft ActiveX Data Objects) on builds that are not on Windows: only the members that
' CFRXLOut in L_program.vb calls. The recordset reads its rows through System.Data.OleDb (the Jet replacement in
' stubs/OleDb.vb), and the Excel stand-in's CopyFromRecordset writes them out.
Namespace Global.ADODB

    Public Class Connection
        Public Property ConnectionString As String
        Friend Connection As System.Data.OleDb.OleDbConnection

        Public Sub Open()
            Connection = New System.Data.OleDb.OleDbConnection(ConnectionString)
            Connection.Open()
        End Sub

        Public Sub Close()
            If Connection IsNot Nothing Then Connection.Close()
        End Sub
    End Class

    Public Class Recordset
        ''' <summary>Строки результата запроса.</summary>
        Public Rows As System.Data.DataTable

        Public Sub Open(ByVal sql As String, ByVal activeConnection As Connection)
            Rows = New System.Data.DataTable()
            Using adapter As New System.Data.OleDb.OleDbDataAdapter(sql, activeConnection.Connection)
                adapter.Fill(Rows)
            End Using
        End Sub

        Public ReadOnly Property RecordCount As Integer
            Get
                Return Rows.Rows.Count
            End Get
        End Property

        Public Sub Close()
        End Sub
    End Class

End Namespace
