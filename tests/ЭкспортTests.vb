Imports NPOI.HSSF.UserModel

''' <summary>Экспорт в Excel (L_Отчёты): сводный отчёт по субъекту каждой формы и отчёт по приказу формы 4 по одному
''' лесничеству, прочитанные из сохранённого .xls. Отчёты по лесничествам форм 4, 8, 9, 14, 15, 16 всегда кончаются
''' сообщением «Файлы сохранены», поэтому здесь их нет.</summary>
Public Class ЭкспортTests
    Implements IDisposable

    ''' <summary>Период показывается по-русски, как у пользователя программы: дата с точками годится в имя файла.</summary>
    Private ReadOnly Культура As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture

    ''' <summary>
    ''' Puts back the culture saved when the test object was built, undoing the ru-RU that Начать
    ''' sets.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Threading.Thread.CurrentThread.CurrentCulture = Культура
    End Sub

    ''' <summary>Старт с номером RALROLIA, субъект 01 и "(Все)" подтверждены, данные внесены; текущая папка - папка
    ''' программы (Шаблоны, Выходные_документы).</summary>
    Private Function Начать(ByVal номер As String, ByVal ParamArray данные() As String) As frmMain
        ' The period text is formatted in Russian, and the saved file name is built from that
        ' text.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ru-RU")
        ' The reports find Шаблоны and write Выходные_документы relative to the current directory.
        Directory.SetCurrentDirectory(Папка)
        Dim окно = Запустить(номер)
        окно.cmbox_СубъектРФ.SelectedValue = "01"
        окно.btn_Подтвердить.PerformClick()
        ' Each data item is prefixed with "INSERT INTO " and run as its own command over one
        ' shared connection.
        Using con As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & strBD.Replace("\", "/"))
            con.Open()
            For Each строка In данные
                Call New Mono.Data.Sqlite.SqliteCommand("INSERT INTO " & строка, con).ExecuteNonQuery()
            Next
        End Using
        Return окно
    End Function

    ''' <summary>Лист сохранённой книги Выходные_документы/<год_месяц_день>/<имя>_<период>.xls.</summary>
    Private Function Лист(ByVal окно As frmMain, ByVal имя As String, ByVal лист_ As String) As NPOI.SS.UserModel.ISheet
        ' The path is rebuilt the way the report saves it. The folder is year_month_day without
        ' zero padding, so the test must run on the day the report was written.
        Dim путь = Path.Combine(Directory.GetCurrentDirectory(), "Выходные_документы", Now.Year & "_" & Now.Month & "_" & Now.Day,
                                имя & "_" & окно.cmbox_ПериодОтчета.Text & ".xls")
        Using поток As New FileStream(путь, FileMode.Open, FileAccess.Read)
            ' HSSFWorkbook reads the whole stream in its constructor, so the sheet stays usable
            ' after the stream is closed. GetSheet gives Nothing for an unknown sheet name.
            Return New HSSFWorkbook(поток).GetSheet(лист_)
        End Using
    End Function

    ''' <summary>Значение ячейки (строка и столбец с 1, как в Cells): число, текст или Nothing.</summary>
    Private Function Я(ByVal лист_ As NPOI.SS.UserModel.ISheet, ByVal строка As Integer, ByVal столбец As Integer) As Object
        ' Row and column are 1-based, as in Excel's Cells, and shifted to NPOI's 0-based indices.
        ' A missing row or cell gives Nothing.
        Dim ячейка = лист_.GetRow(строка - 1)?.GetCell(столбец - 1)
        If ячейка Is Nothing OrElse ячейка.CellType = NPOI.SS.UserModel.CellType.Blank Then Return Nothing
        ' Numeric cells come back as Double, so expected numbers are written as Doubles such as
        ' 4.0.
        If ячейка.CellType = NPOI.SS.UserModel.CellType.Numeric Then Return ячейка.NumericCellValue
        Return ячейка.StringCellValue
    End Function

    Private Function Жирно(ByVal лист_ As NPOI.SS.UserModel.ISheet, ByVal строка As Integer, ByVal столбец As Integer) As Boolean
        ' Boldness comes from the font of the cell's style. Unlike Я, this throws on a missing row
        ' or cell.
        Return лист_.GetRow(строка - 1).GetCell(столбец - 1).CellStyle.GetFont(лист_.Workbook).IsBold
    End Function

    <Fact>
    Public Sub Форма9_свод_по_субъекту()
        Dim окно = Начать("9", "Данные_9ГЛР (КодСубъектаРФ, КодЛесничества, КодВидПраваПользования, Древесина, Охота) VALUES ('01', '01', '1', 1500, 200)",
                               "Данные_9ГЛР (КодСубъектаРФ, КодЛесничества, КодВидПраваПользования, Древесина, Охота) VALUES ('01', '02', '2', 2500, 0)")
        ' Builds subject 01's summary. Лист then opens book 9_RALROLIA_01_00 for the current
        ' period.
        L_Отчёты.L_Форма_9_Свод("01")
        Dim л = Лист(окно, "9_RALROLIA_01_00", "9-RALROLIA_суб")
        Assert.Equal("Первая тестовая область", Я(л, 10, 8))
        Assert.Equal(окно.cmbox_ПериодОтчета.Text, Я(л, 8, 6))
        ' Строка 17 - всего, 18-21 - виды права пользования 1-4, в тысячах.
        Assert.Equal(New Object() {4.0, 0.2}, {Я(л, 17, 2), Я(л, 17, 7)})
        ' Right of use 1 has 1500 and 200, shown as 1.5 and 0.2. The total row is (1500 + 2500) /
        ' 1000 = 4.0 and 200 / 1000 = 0.2.
        Assert.Equal(New Object() {1.5, 0.2}, {Я(л, 18, 2), Я(л, 18, 7)})
        ' Right of use 2 has 2500 and 0, shown as 2.5 and 0.0.
        Assert.Equal(New Object() {2.5, 0.0}, {Я(л, 19, 2), Я(л, 19, 7)})
        ' Right of use 3 has no data, so its cell stays blank.
        Assert.Null(Я(л, 20, 2))
        окно.Close()
    End Sub

    <Fact>
    Public Sub Форма15_свод_по_субъекту()
        ' The last row belongs to subject 02 and must be left out of subject 01's summary.
        Dim окно = Начать("15", "Данные_15ГЛР VALUES ('01', '01', '021', 100, 90)", "Данные_15ГЛР VALUES ('01', '02', '041', 50, 40)",
                                "Данные_15ГЛР VALUES ('01', '01', '041', 30, 20)", "Данные_15ГЛР VALUES ('02', '01', '041', 1000, 1000)")
        L_Отчёты.L_Форма_15_Свод("01")
        Dim л = Лист(окно, "15_RALROLIA_01_00", "15-RALROLIA_суб")
        Assert.Equal("Первая тестовая область", Я(л, 9, 3))
        Assert.Equal(окно.cmbox_ПериодОтчета.Text, Я(л, 7, 2))
        ' С 16-й строки - виды мероприятий с выходом по порядку кодов: 021 - третий, 041 - восьмой.
        Assert.Equal(New Object() {0.1, 0.09}, {Я(л, 18, 4), Я(л, 18, 5)})
        ' 041 adds forestries 02 and 01: 50 + 30 = 80 → 0.08 and 40 + 20 = 60 → 0.06. Subject 02's
        ' 1000 is excluded.
        Assert.Equal(New Object() {0.08, 0.06}, {Я(л, 23, 4), Я(л, 23, 5)})
        ' The first activity row has no data, so it stays blank.
        Assert.Null(Я(л, 16, 4))
        окно.Close()
    End Sub

    <Fact>
    Public Sub Форма16_свод_по_субъекту()
        Dim окно = Начать("16", "Данные_16ГЛР VALUES ('01', '01', '20110', 100, 90)", "Данные_16ГЛР VALUES ('01', '02', '20310', 50, 40)",
                                "Данные_16ГЛР VALUES ('01', '02', '20110', 7, 6)")
        L_Отчёты.L_Форма_16_Свод("01")
        Dim л = Лист(окно, "16_RALROLIA_01_00", "16-RALROLIA_суб")
        Assert.Equal("Первая тестовая область", Я(л, 9, 4))
        Assert.Equal(окно.cmbox_ПериодОтчета.Text, Я(л, 7, 2))
        ' С 18-й строки по порядку кодов, с нулевыми строками заголовков 20000, 20205, 20305 и 20400.
        Assert.Equal(New Object() {0.0, 0.0}, {Я(л, 18, 4), Я(л, 18, 5)})
        ' 20110 adds both forestries: 100 + 7 = 107 → 0.107 and 90 + 6 = 96 → 0.096.
        Assert.Equal(New Object() {0.107, 0.096}, {Я(л, 20, 4), Я(л, 20, 5)})
        ' 20310 comes only from forestry 02: 50 → 0.05 and 40 → 0.04.
        Assert.Equal(New Object() {0.05, 0.04}, {Я(л, 27, 4), Я(л, 27, 5)})
        ' Row 29 holds 0 rather than a blank.
        Assert.Equal(0.0, Я(л, 29, 4))
        окно.Close()
    End Sub

    <Fact>
    Public Sub Форма8_свод_по_субъекту()
        ' Forestries 01 and 02 both add volume to cut kind 111; forestry 02 alone adds to 211.
        Dim окно = Начать("8", "Данные_8ГЛР (КодСубъектаРФ, КодЛесничества, КодКЛ, КодВидаРубок, РЛОбъёмХвСосна, ФОбъёмХвСосна) VALUES ('01', '01', '1', '111', 1000, 800)",
                               "Данные_8ГЛР (КодСубъектаРФ, КодЛесничества, КодКЛ, КодВидаРубок, РЛОбъёмХвСосна, ФОбъёмХвСосна) VALUES ('01', '02', '1', '111', 500, 100)",
                               "Данные_8ГЛР (КодСубъектаРФ, КодЛесничества, КодКЛ, КодВидаРубок, РЛОбъёмХвСосна, ФОбъёмХвСосна) VALUES ('01', '02', '2', '211', 2000, 1500)")
        L_Отчёты.L_Форма_8_Свод("01")
        Dim л = Лист(окно, "8_RALROLIA_01_00", "8-RALROLIA_суб")
        Assert.Equal("Первая тестовая область", Я(л, 10, 12))
        Assert.Equal(окно.cmbox_ПериодОтчета.Text, Я(л, 8, 7))
        ' С 20-й строки - виды рубок по порядку справочника (111 - вторая, 211 - пятая), с 4-го столбца 26 объёмов.
        Assert.Equal(New Object() {1.5, 0.9}, {Я(л, 21, 6), Я(л, 21, 19)})
        ' Kind 211: 2000 → 2.0 and 1500 → 1.5.
        Assert.Equal(New Object() {2.0, 1.5}, {Я(л, 24, 6), Я(л, 24, 19)})
        ' The first kind has no data, so its cell stays blank.
        Assert.Null(Я(л, 20, 6))
        окно.Close()
    End Sub

    ''' <summary>
    ''' Each forestry has a ' ИТОГО' row holding the document fields and the last number, followed
    ''' by district rows with NULLs in those places.
    ''' </summary>
    Private ReadOnly Данные4() As String = {
        "Данные_4ГЛР VALUES ('01', '01', ' ИТОГО', 'М-1', '2020-01-10 00:00:00', 'К-1', '2020-02-01 00:00:00', 12000, 10, 100, 500)",
        "Данные_4ГЛР VALUES ('01', '01', 'Берёзовское участковое', NULL, NULL, NULL, NULL, 7000, 6, 60, NULL)",
        "Данные_4ГЛР VALUES ('01', '01', 'Сосновское участковое', NULL, NULL, NULL, NULL, 5000, 4, 40, NULL)",
        "Данные_4ГЛР VALUES ('01', '02', ' ИТОГО', 'М-2', '2021-03-05 00:00:00', 'К-2', '2021-04-06 00:00:00', 8000, 5, 50, 0)",
        "Данные_4ГЛР VALUES ('01', '02', 'Луговое участковое', NULL, NULL, NULL, NULL, 8000, 5, 50, NULL)"}

    <Fact>
    Public Sub Форма4_свод_и_приказ_по_лесничеству()
        Dim окно = Начать("4", Данные4)
        L_Отчёты.L_Форма_4_Свод("01")
        Dim л = Лист(окно, "4_RALROLIA_01_00", "4-RALROLIA_суб")
        Assert.Equal("Первая тестовая область", Я(л, 10, 9))
        Assert.Equal(окно.cmbox_ПериодОтчета.Text, Я(л, 8, 7))
        ' Строка итога лесничества жирным, под ней участковые лесничества, в конце - всего по субъекту.
        Assert.Equal(New Object() {"Северное лесничество", "М-1", 12.0, 10.0, 0.5}, {Я(л, 18, 2), Я(л, 18, 4), Я(л, 18, 8), Я(л, 18, 9), Я(л, 18, 11)})
        Assert.True(Жирно(л, 18, 2))
        ' District rows show "x" in place of the document number, and 7000 appears as 7.0.
        Assert.Equal(New Object() {"Берёзовское участковое", "x", 7.0}, {Я(л, 19, 3), Я(л, 19, 4), Я(л, 19, 8)})
        ' Forestry 02's block starts at row 21, right after forestry 01's two district rows.
        Assert.Equal(New Object() {"Южное лесничество", 8.0}, {Я(л, 21, 2), Я(л, 21, 8)})
        ' The subject total adds the two ИТОГО rows: 12000 + 8000 → 20.0, 10 + 5 = 15 and 100 + 50
        ' = 150.
        Assert.Equal(New Object() {"Всего по субъекту", 20.0, 15.0, 150.0}, {Я(л, 23, 1), Я(л, 23, 8), Я(л, 23, 9), Я(л, 23, 10)})
        Assert.True(Жирно(л, 23, 1))

        ' The order report for forestry 01 of subject 01 keeps raw units, so 12000 and 500 stay as
        ' they are.
        L_Отчёты.L_Форма_4_лесн_приказ("01", "01")
        л = Лист(окно, "4_RALROLIA_приказ_01_01", "4-RALROLIA_лесничество")
        Assert.Equal(New Object() {"Первая тестовая область", "Северное лесничество"}, {Я(л, 10, 7), Я(л, 12, 7)})
        Assert.Equal(окно.cmbox_ПериодОтчета.Text, Я(л, 8, 5))
        Assert.Equal(New Object() {"Северное лесничество", "М-1", 12000.0, 500.0}, {Я(л, 18, 1), Я(л, 18, 2), Я(л, 18, 6), Я(л, 18, 9)})
        Assert.True(Жирно(л, 18, 1))
        ' Row 20 is the second district row of forestry 01, with 5000.
        Assert.Equal(New Object() {"Сосновское участковое", 5000.0}, {Я(л, 20, 1), Я(л, 20, 6)})
        окно.Close()
    End Sub

    <Fact>
    Public Sub Форма14_свод_по_субъекту_обе_части()
        ' Part 1 is drawn from Данные_14ГЛР with areas 2500 and 800; part 2 from Данные_14ГЛР_Плюс
        ' with 120, 30 and 80.
        Dim окно = Начать("14", "Данные_14ГЛР VALUES ('01', '01', '01', 'Берёзовское участковое', 'Урочище А', '12', '3', 2500)",
                                "Данные_14ГЛР VALUES ('01', '02', '03', 'Луговое участковое', 'Урочище В', '5', '7', 800)",
                                "Данные_14ГЛР_Плюс VALUES ('01', '01', '01', 'Берёзовское участковое', 'Урочище А', '12', '3', 1, 0, 120)",
                                "Данные_14ГЛР_Плюс VALUES ('01', '01', '02', 'Сосновское участковое', 'Урочище Б', '14', '1', 0, 0, 30)",
                                "Данные_14ГЛР_Плюс VALUES ('01', '02', '02', 'Луговое участковое', 'Урочище В', '5', '7', 0, 1, 80)")
        L_Отчёты.L_Форма_14_Свод("01")
        Dim л = Лист(окно, "14_RALROLIA_01_00", "Часть 1")
        Assert.Equal(New Object() {"Первая тестовая область", окно.cmbox_ПериодОтчета.Text}, {Я(л, 11, 3), Я(л, 8, 3)})
        ' The subject row adds 2500 + 800 = 3300 → 3.3.
        Assert.Equal(New Object() {"Первая тестовая область", 3.3}, {Я(л, 20, 1), Я(л, 20, 6)})
        ' Rows 21–23 follow the third code 01, 02, 03: 2.5, blank for the unused 02, and 0.8.
        Assert.Equal(New Object() {2.5, Nothing, 0.8}, {Я(л, 21, 6), Я(л, 22, 6), Я(л, 23, 6)})
        ' Блоки лесничеств по 10 строк с 30-й.
        Assert.Equal(New Object() {"Северное лесничество", 2.5, "Лесосеменная плантация"}, {Я(л, 30, 1), Я(л, 30, 6), Я(л, 31, 1)})
        ' Forestry 02's block starts 10 rows later, at row 40. Its 800 under code 03 sits at row
        ' 43.
        Assert.Equal(New Object() {"Южное лесничество", 0.8}, {Я(л, 40, 1), Я(л, 43, 6)})

        л = Лист(окно, "14_RALROLIA_01_00", "Часть 2")
        Assert.Equal(New Object() {"Первая тестовая область", окно.cmbox_ПериодОтчета.Text}, {Я(л, 11, 4), Я(л, 8, 5)})
        ' С 20-й строки участковые лесничества и итоги лесничеств; вставленные строки сдвинули итог субъекта на 25-ю.
        Assert.Equal(New Object() {"Северное лесничество", "Берёзовское участковое", 120.0}, {Я(л, 20, 1), Я(л, 20, 2), Я(л, 20, 9)})
        ' Forestry 01's total is 120 + 30 = 150, in bold.
        Assert.Equal(New Object() {"Всего по лесничеству", 150.0}, {Я(л, 22, 1), Я(л, 22, 9)})
        Assert.True(Жирно(л, 22, 1))
        ' GetRow(21).GetCell(1) is row 22, column 2 in 1-based terms, and must be centred.
        Assert.Equal(NPOI.SS.UserModel.HorizontalAlignment.Center, л.GetRow(21).GetCell(1).CellStyle.Alignment)
        Assert.Equal(New Object() {"Луговое участковое", 80.0}, {Я(л, 23, 2), Я(л, 24, 9)})
        ' The subject total is 150 + 80 = 230, in bold.
        Assert.Equal(230.0, Я(л, 25, 9))
        Assert.True(Жирно(л, 25, 9))
        окно.Close()
    End Sub

End Class
