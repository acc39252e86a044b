<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Запускает программу, как её старт: номер RALROLIA из параметров, база по номеру из шаблона, главное окно.</summary>
Module Программа

    Public ReadOnly Property Папка As String
        Get
            Return Application.StartupPath
        End Get
    End Property

    ''' <summary>Первый запуск с номером RALROLIA: база по номеру делается заново из шаблона.</summary>
    Function Запустить(ByVal номер As String) As frmMain
        номерГЛР = номер
        номерГЛР_безООПТ = номер.Replace("_ООПТ", "")
        Shablon_GLR_sub = номерГЛР_безООПТ & "-RALROLIA_суб.xls"
        Shablon_GLR_lesn = номерГЛР_безООПТ & "-RALROLIA_лесничество.xls"
        strBD = Папка & "\БД_XXX_RALROLIA_1.0" & IIf(номер.Contains("ООПТ"), "_ООПТ", "") & ".mdb"
        For Each старая In Directory.GetFiles(Папка, "БД_" & номерГЛР_безООПТ & "_RALROLIA_*.mdb")
            File.Delete(старая)
        Next
        m_СоздатьБДПоНомеруГЛР()
        Return Перезапустить()
    End Function

    ''' <summary>Новый запуск на той же базе: главное окно открывается заново.</summary>
    Function Перезапустить() As frmMain
        ds = New DataSet
        listTables = New List(Of String) From {"Вход", "ПериодОтчета"}
        Dim окно As frmMain = Global._0_RALROLIA_DORRERA_24.My.MyProject.Forms.frmMain
        окно.Show()
        Application.DoEvents()
        Return окно
    End Function

    ''' <summary>Выполняет запрос к базе программы и возвращает первое значение.</summary>
    Function Значение(ByVal sql As String) As Object
        Using con As New OleDb.OleDbConnection(String.Format(strConnBD, strBD))
            con.Open()
            Return New OleDb.OleDbCommand(sql, con).ExecuteScalar()
        End Using
    End Function

End Module
