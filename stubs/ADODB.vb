' Stand-in for ADODB (Microsoft ActiveX Data Objects) on builds that are not on Windows: only the members that
' CFRXLOut in L_program.vb calls. The recordset reads its rows through System.Data.OleDb (the Jet replacement in
' stubs/OleDb.vb), and the Excel stand-in's CopyFromRecordset writes them out.
Namespace Global.ADODB

    Public Class Connection
        Public Property ConnectionString As String
        Friend Connection As System.Data.OleDb.OleDbConnection
        ''' <summary>1 while open, 0 when closed, as ADODB's ObjectStateEnum.</summary>
        Public Property State As Integer

        Public Sub Open()
            Connection = New System.Data.OleDb.OleDbConnection(ConnectionString)
            Connection.Open()
            State = 1
        End Sub

        Public Sub Close()
            If State = 0 Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
            Connection.Close()
            State = 0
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
            State = 1
        End Sub

        ''' <summary>1 while open, 0 when closed.</summary>
        Public Property State As Integer

        Public ReadOnly Property RecordCount As Integer
            Get
                Return Rows.Rows.Count
            End Get
        End Property

        Public Sub Close()
            State = 0
        End Sub
    End Class

End Namespace
