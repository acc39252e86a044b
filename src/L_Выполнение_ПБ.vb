''' <summary>Окно хода выполнения: отчёты показывают его, пишут в LabelFile, что заполняется, и закрывают.</summary>
Public Class L_Выполнение_ПБ
    Inherits Form

    Friend WithEvents LabelFile As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}

    Public Sub New()
        Text = "Выполнение"
        ClientSize = New Size(360, 90)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        Controls.Add(LabelFile)
    End Sub
End Class
