Partial Module L_Отчёты

    ''' <summary>Книга и лист Excel, с которыми работает текущий отчёт.</summary>
    Public myWB As Object
    Public myWS As Object

End Module
