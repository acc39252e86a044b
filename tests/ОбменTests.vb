''' <summary>Импорт, архив для пересылки и словари: то, что из этих работ доходит до базы без окон сообщений и выбора файла.</summary>
Public Class ОбменTests

    ''' <summary>Запрос SQLite к базе по пути.</summary>
    Private Sub Выполнить(ByVal база As String, ByVal sql As String, ParamArray ByVal значения() As Object)
        ' Backslashes become forward slashes for the SQLite data source. Each call opens and
        ' closes its own connection.
        Using con As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & база.Replace("\", "/"))
            con.Open()
            Dim cmd As New Mono.Data.Sqlite.SqliteCommand(sql, con)
            For Each v In значения
                ' The parameters are unnamed and bind in order to the ? placeholders in sql.
                cmd.Parameters.Add(New Mono.Data.Sqlite.SqliteParameter With {.Value = v})
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>База другого рабочего места в Загрузка: копия базы программы со своим Вход и строками данных.</summary>
    Private Function БазаРабочегоМеста(ByVal имя As String, ByVal субъект As String, ByVal лесничество As String, ByVal строк As Integer) As String
        Dim путь As String = Path.Combine(Папка, "Загрузка", имя & ".mdb")
        ' Copying the current base gives the candidate the same tables and Версия row. Вход is
        ' then replaced with the given subject and forestry.
        File.Copy(strBD, путь, True)
        Выполнить(путь, "DELETE FROM Вход")
        Выполнить(путь, "INSERT INTO Вход VALUES (?, ?)", субъект, лесничество)
        ' With строк = 0 the base names a forestry in Вход but carries no data rows; otherwise
        ' Древесина runs 1..строк.
        For i As Integer = 1 To строк
            Выполнить(путь, "INSERT INTO Данные_9ГЛР (КодСубъектаРФ, КодЛесничества, КодВидПраваПользования, Древесина) VALUES (?, ?, ?, ?)", субъект, лесничество, "01", i)
        Next
        Return путь
    End Function

    <Fact>
    Public Sub Импорт_принимает_базу_лесничества_своего_субъекта_и_отказывает_прочим()
        Dim окно = Запустить("9")
        окно.cmbox_СубъектРФ.SelectedValue = "01"
        окно.cmbox_Лесничество.SelectedValue = "*"
        окно.btn_Подтвердить.PerformClick()
        Dim лес As String = "", версия As String = ""
        ' A base of the same subject with forestry 02 data passes with an empty message. Its
        ' forestry and version come back through the лес and версия arguments.
        Assert.Equal("", ПроверкаБД(БазаРабочегоМеста("южное", "01", "02", 2), "01", лес, версия))
        Assert.Equal("02", лес)
        Assert.Equal(dict_Version("9"), версия)
        ' Subject 02 against the confirmed 01 gives the other-subject message.
        Assert.Equal("Загружаемый файл пренадлежит другому субъекту.", ПроверкаБД(БазаРабочегоМеста("горное", "02", "01", 1), "01", лес, версия))
        ' A base with no data rows for its forestry gives the no-data message.
        Assert.Equal("Загружаемый файл не содержит информации по выбранной организации.", ПроверкаБД(БазаРабочегоМеста("пустое", "01", "03", 0), "01", лес, версия))
        Dim другаяФорма As String = БазаРабочегоМеста("форма15", "01", "03", 1)
        Выполнить(другаяФорма, "UPDATE Версия SET КодБазы = ?", dict_CodesBD("15"))
        ' Setting Версия.КодБазы to form 15's code makes the base read as belonging to another
        ' form.
        Assert.Equal("Загружаемый файл не является файлом АРМ 9 RALROLIA.", ПроверкаБД(другаяФорма, "01", лес, версия))
        Dim безТаблицы As String = БазаРабочегоМеста("повреждённая", "01", "03", 0)
        Выполнить(безТаблицы, "DROP TABLE Данные_9ГЛР")
        ' Dropping the data table gives the damaged-base message.
        Assert.Equal("База не принадлежит АРМ 9 RALROLIA или база повреждена.", ПроверкаБД(безТаблицы, "01", лес, версия))
        окно.Close()
        ' All candidate bases are removed from Загрузка so none is left for a later run.
        For Each база In Directory.GetFiles(Path.Combine(Папка, "Загрузка"), "*.mdb")
            File.Delete(база)
        Next
    End Sub

    <Fact>
    Public Sub Архив_для_пересылки_только_с_данными_и_распаковывается_в_базу()
        Dim окно = Запустить("9")
        ' The module-level checkData returns False while Данные_9ГЛР is empty and True once one
        ' row is inserted.
        Assert.False(checkData())
        Выполнить(strBD, "INSERT INTO Данные_9ГЛР (КодСубъектаРФ, КодЛесничества, КодВидПраваПользования) VALUES (?, ?, ?)", "01", "01", "01")
        Assert.True(checkData())
        ' mdlOption and its Compress and Decompress are not public, so they are reached by
        ' reflection on the program assembly.
        Dim модуль As Type = GetType(frmMain).Assembly.GetType("_0_RALROLIA_DORRERA_24.mdlOption")
        Dim копия As String = Path.Combine(Папка, "АрхивыДляПересылки", "БД_9_проба.mdb")
        File.Copy(strBD, копия, True)
        модуль.GetMethod("Compress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, {копия})
        File.Delete(копия)
        модуль.GetMethod("Decompress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, {New FileInfo(копия & ".zip")})
        ' The deleted copy must come back byte for byte equal to the base.
        Assert.Equal(File.ReadAllBytes(strBD), File.ReadAllBytes(копия))
        File.Delete(копия)
        File.Delete(копия & ".zip")
        окно.Close()
    End Sub

    <Fact>
    Public Sub Словари_по_столбцам_GetColumns_попадают_в_списки_главного_окна()
        Dim окно = Запустить("9")
        Выполнить(strBD, String.Format("INSERT INTO Словарь_СубъектовРФ ({0}) VALUES (?, ?)", GetColumns(3)), "07", "Новая область")
        Выполнить(strBD, String.Format("INSERT INTO Словарь_Лесничеств ({0}) VALUES (?, ?, ?)", GetColumns(2)), "07", "01", "Новое лесничество")
        Выполнить(strBD, String.Format("INSERT INTO Словарь_УчастковыхЛесничеств ({0}) VALUES (?, ?, ?, ?)", GetColumns(1)), "07", "01", "01", "Новое участковое")
        ' The insert column lists come from GetColumns 3, 2 and 1, matching the 2, 3 and 4 values
        ' given. The dictionaries must reload without error.
        Assert.True(m_ВзятьСловари())
        ' The lists are rebuilt from the reloaded dictionaries, so the new subject 07 and its
        ' forestry must appear.
        m_ОбновлениеСписковСубЛесн(окно.cmbox_СубъектРФ, окно.cmbox_Лесничество, окно.cmbox_ПериодОтчета, 0, 4)
        окно.cmbox_СубъектРФ.SelectedValue = "07"
        Assert.Equal("Новая область", окно.cmbox_СубъектРФ.Text)
        Assert.Contains("Новое лесничество", окно.cmbox_Лесничество.Items.Cast(Of DataRowView).Select(Function(r) r("НаименованиеЛесничества").ToString))
        окно.Close()
    End Sub

End Class
