''' <summary>Ошибка, сообщение которой программа показывает пользователю как есть.</summary>
Public Class MyException
    Inherits Exception

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class
