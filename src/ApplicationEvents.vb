Namespace My
    Partial Friend Class MyApplication

        ''' <summary>Создаёт базу по известному номеру RALROLIA из шаблона и открывает главное окно (оно же сообщает о неизвестном номере).</summary>
        Protected Overrides Sub OnCreateMainForm()
            If dict_Заголовок.ContainsKey(номерГЛР_безООПТ) Then m_СоздатьБДПоНомеруГЛР()
            Me.MainForm = My.Forms.frmMain
        End Sub

    End Class
End Namespace
