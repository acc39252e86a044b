Namespace My
    Partial Friend Class MyApplication

        ''' <summary>Создаёт базу по номеру RALROLIA из шаблона и открывает главное окно.</summary>
        Protected Overrides Sub OnCreateMainForm()
            m_СоздатьБДПоНомеруГЛР()
            Me.MainForm = My.Forms.frmMain
        End Sub

    End Class
End Namespace
