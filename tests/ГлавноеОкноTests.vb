''' <summary>
''' Checks the main window on a base made fresh from the template. Its title and lists must come
''' from the base's dictionaries. The organisation and report period chosen there must be stored and
''' shown again after Перезапустить reopens the same base. Closing the window must remove the error
''' protocol and any _Temp copy of the base, while leaving other notepad processes running.
''' </summary>
Public Class ГлавноеОкноTests

    <Theory>
    <InlineData("9")>
    <InlineData("15")>
    Public Sub Старт_заполняет_заголовок_и_списки_из_базы(ByVal номер As String)
        Dim окно = Запустить(номер)
        Assert.Equal("АРМ " & номер & " RALROLIA - Главная", окно.Text)
        ' The subject list holds exactly one item per row of Словарь_СубъектовРФ.
        Assert.Equal(CInt(Значение("SELECT Count(*) FROM Словарь_СубъектовРФ")), окно.cmbox_СубъектРФ.Items.Count)
        Assert.True(окно.cmbox_Лесничество.Items.Count > 1)
        Assert.True(окно.cmbox_ПериодОтчета.Items.Count > 0)
        Assert.True(окно.cmbox_СубъектРФ.Enabled)
        ' The working base is named by form number and by dict_Version for that number.
        Assert.Contains("БД_" & номер & "_RALROLIA_" & dict_Version(номер) & ".mdb", strBD)
        окно.Close()
    End Sub

    <Fact>
    Public Sub Неизвестный_номер_не_оставляет_базы()
        Стартовать("7")
        ' Starting with a number the program does not know must leave no base file for it in the
        ' program folder.
        Assert.Empty(Directory.GetFiles(Папка, "БД_7_RALROLIA_*.mdb"))
    End Sub

    <Fact>
    Public Sub Подтвердить_сохраняет_организацию_и_закрывает_выбор_до_перезапуска()
        Dim окно = Запустить("9")
        окно.cmbox_СубъектРФ.SelectedIndex = 1
        окно.cmbox_Лесничество.SelectedIndex = 1
        ' The codes are read from SelectedValue before confirming, and they must then equal what
        ' is written to Вход.
        Dim лесничество As String = окно.cmbox_Лесничество.SelectedValue.ToString
        Dim субъект As String = окно.cmbox_СубъектРФ.SelectedValue.ToString
        окно.btn_Подтвердить.PerformClick()
        Assert.Equal(субъект, Значение("SELECT КодСубъектаРФ FROM Вход"))
        Assert.Equal(лесничество, Значение("SELECT КодЛесничества FROM Вход"))
        Assert.False(окно.cmbox_СубъектРФ.Enabled)
        окно.Close()

        окно = Перезапустить()
        ' After a restart the choice stays locked, with btn_Изменить enabled to unlock it.
        Assert.False(окно.cmbox_СубъектРФ.Enabled)
        Assert.True(окно.btn_Изменить.Enabled)
        Assert.Equal(субъект, окно.cmbox_СубъектРФ.SelectedValue.ToString)
        Assert.Equal(лесничество, окно.cmbox_Лесничество.SelectedValue.ToString)
        окно.Close()
    End Sub

    <Fact>
    Public Sub Период_отчёта_сохраняется_и_показывается_при_следующем_старте()
        Dim окно = Запустить("15")
        окно.btn_Подтвердить.PerformClick()
        окно.cmbox_ПериодОтчета.SelectedIndex = окно.cmbox_ПериодОтчета.Items.Count - 1
        Dim период As String = окно.cmbox_ПериодОтчета.Text
        ВводПериодОтчета(окно.cmbox_ПериодОтчета.SelectedValue.ToString)
        окно.Close()

        окно = Перезапустить()
        ' The last period picked and stored with ВводПериодОтчета is the one displayed on the next
        ' start.
        Assert.Equal(период, окно.cmbox_ПериодОтчета.Text)
        окно.Close()
    End Sub

    <Fact>
    Public Sub Выход_удаляет_протокол_ошибок_и_сжимает_базу_в_рабочую()
        Dim окно = Запустить("9")
        окно.btn_Подтвердить.PerformClick()
        File.WriteAllText(fileErrors, "ошибки")
        Using другой = ЧужойБлокнот()
            окно.Close()
            ' The foreign notepad process must still be running half a second after the window
            ' closes.
            Assert.False(другой.WaitForExit(500))
            другой.Kill()
        End Using
        Assert.False(File.Exists(fileErrors))
        ' No _Temp copy of the base survives the close, and Вход still holds exactly one row.
        Assert.False(File.Exists(strBD.Replace(".mdb", "_Temp.mdb")))
        Assert.Equal(1, CInt(Значение("SELECT Count(*) FROM Вход")))
    End Sub

End Class
