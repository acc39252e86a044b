Imports VB = Microsoft.VisualBasic

Imports System
Imports System.IO
Imports System.Data.OleDb

Partial Module L_Отчёты


    Sub L_Форма_4_лесн_приказ(ByVal mySub As String, ByVal myLesn As String)
        '-----------
        Dim cmd As OleDbCommand
        ' Second command and reader, used to count or read rows while the outer reader rdr may
        ' still be open on the same connection.
        Dim cmd_int As OleDbCommand
        Dim rdr1 As OleDbDataReader

        Dim i_str_кол_во_лесничеств As Integer
        Dim NameF, NmExpF, ourPath, myString As String
        Dim NameDir, NameDirLesn As String
        Dim NmExpPack As Object

        ' The connection is opened before the Try, so a failure to open it is not handled by this
        ' procedure's Catch.
        Dim con As New OleDbConnection
        con.ConnectionString = String.Format(strConnBD, strBD)
        con.Open()
        Try
            '-----------

            Dim nameMySub, nameMyLesn As String
            Dim strSQL As String
            strSQL = ""
            cmd = New OleDbCommand
            cmd_int = New OleDbCommand
            Dim myQ As Integer = 0

            nameMySub = ""
            nameMyLesn = ""
            ' The template file name is chosen by whether номерГЛР contains "ООПТ"; when it does,
            ' номерГЛР_безООПТ is used as the prefix instead.
            myString = IIf(номерГЛР.Contains("ООПТ"), номерГЛР_безООПТ, номерГЛР) & "-RALROLIA_шаблон_приказ_лесн.xls"
            ourPath = Directory.GetCurrentDirectory()
            NameF = ourPath + "\Шаблоны\" + myString
            ' ищем в текущей директории (в списке файлов в папке) шаблон отчёта
            If VB.Dir(NameF) = "" Then
                MsgBox("В текущей директории не найден файл шаблона " + myString)
                con.Close()
                Exit Sub
            End If
            '--проверка наличия папки с выходными документами и создание её при отсутствии
            Call L_СозданиеПапки()
            '------

            If mySub = "" Or myLesn = "" Then
                MsgBox("Не указан субъект или лесничество для формирования отчёта!!!")
                con.Close()
                Exit Sub
            End If
            ' Single quotes are doubled so the codes can be placed inside SQL string literals; the
            ' raw mySub is still used later in the file names.
            Dim mySubSql As String = Replace(mySub, "'", "''")
            Dim myLesnSql As String = Replace(myLesn, "'", "''")

            Dim myApp = CreateObject("Excel.Application") ' создаём объект Excel

            '-------
            If myLesn = "*" Then ' формируем пакет
                ' Only the first matching row is read. If the subject code is not found, nameMySub
                ' stays empty and the header cell is left blank.
                strSQL = "SELECT Словарь_СубъектовРФ.НаименованиеСубъектаРФ FROM Словарь_СубъектовРФ " _
                            + " WHERE ((Словарь_СубъектовРФ.КодСубъектаРФ)='" + mySubSql + "');"
                cmd = New OleDbCommand(strSQL, con)
                rdr = cmd.ExecuteReader
                Do While rdr.Read
                    nameMySub = rdr(0)
                    Exit Do
                Loop
                rdr.Close()

                L_Выполнение_ПБ.Show()
                'ищем ЛЕСНИЧЕСТВА'
                strSQL = "SELECT distinct Данные_4ГЛР.КодЛесничества, Словарь_Лесничеств.НаименованиеЛесничества " _
                    + " FROM Данные_4ГЛР INNER JOIN Словарь_Лесничеств ON (Данные_4ГЛР.КодЛесничества = Словарь_Лесничеств.КодЛесничества)" +
                " AND (Данные_4ГЛР.КодСубъектаРФ = Словарь_Лесничеств.КодСубъектаРФ) " _
                    + " WHERE (((Данные_4ГЛР.КодСубъектаРФ)='" +
                    mySubSql +
                    "'));"
                ' The district count is found by a full pass over the reader. The same query is
                ' then executed again, because an OleDbDataReader only moves forward and cannot be
                ' rewound.
                i_str_кол_во_лесничеств = 0
                cmd = New OleDbCommand(strSQL, con)
                rdr = cmd.ExecuteReader

                Do While rdr.Read
                    i_str_кол_во_лесничеств = i_str_кол_во_лесничеств + 1
                Loop
                rdr.Close()

                ' выбираем лесничества
                cmd = New OleDbCommand(strSQL, con)
                rdr = cmd.ExecuteReader
                Do While rdr.Read
                    ' rdr(0) is the district code and rdr(1) its name; both are read from the
                    ' outer reader while it stays open through the whole iteration.
                    Dim lesnCodeSql As String = Replace(rdr(0).ToString(), "'", "''")
                    ' The template is reopened for each district, so every output workbook starts
                    ' from an untouched copy.
                    myWB = myApp.Workbooks.Open(filename:=NameF)
                    '-----------
                    L_Выполнение_ПБ.LabelFile.Text = "Заполняется отчёт по приказу по лесничеству " + vbNewLine & rdr(1)
                    ' заголовок областная
                    myWS = myApp.ActiveWorkbook.Sheets("4-RALROLIA_лесничество")
                    myWS.select()
                    ' Header cells are set: subject name in row 10, column 7; district name in row
                    ' 12, column 7; the period selected on the main form in row 8, column 5.
                    myWS.cells(10, 7).value = nameMySub 'найденный ранее субъект
                    myWS.cells(12, 7).value = rdr(1)
                    myWS.cells(8, 5).value = frmMain.cmbox_ПериодОтчета.Text
                    '------------
                    ' читаем значения 
                    strSQL = "SELECT Данные_4ГЛР.НаименованиеУчЛесничества, Данные_4ГЛР.РеквизитМатНомер, " +
                        "Данные_4ГЛР.РеквизитМатДата, Данные_4ГЛР.РеквизитКоНомер, Данные_4ГЛР.РеквизитКоДата, " +
                        "Данные_4ГЛР.Площадь, Данные_4ГЛР.КолКвартал, Данные_4ГЛР.КолВыдел, Данные_4ГЛР.ПлощадьКроме  " _
                                + "FROM Данные_4ГЛР  WHERE (((Данные_4ГЛР.КодСубъектаРФ)='" + mySubSql +
                                "') AND ((Данные_4ГЛР.КодЛесничества)='" + lesnCodeSql +
                                "')) ORDER BY Данные_4ГЛР.НаименованиеУчЛесничества;"
                    ' myQ counts every row for this subject and district, including the ' ИТОГО'
                    ' row. For example, with myQ = 5 the loop runs for iqq = 0 to 2 and inserts
                    ' three copies at row 19. With myQ of 2 or less, nothing is inserted.
                    myQ = 0
                    cmd_int = New OleDbCommand(strSQL, con)
                    rdr1 = cmd_int.ExecuteReader
                    Do While rdr1.Read
                        myQ = myQ + 1
                    Loop
                    rdr1.Close()
                    If myQ > 2 Then ' в шаблоне уже есть 3 строки
                        For iqq = 0 To myQ - 3 'на единицу меньше, т.к. уже есть 3 строки
                            ' CopyOrigin:=1 is passed to Excel's Insert so the new row takes its
                            ' format from the row above. Inserting at row 19 pushes the existing
                            ' template rows down.
                            myWS.cells(19, 1).EntireRow.Insert(CopyOrigin:=1)
                        Next
                    End If
                    ' The name column is selected as an empty literal, and the filter matches '
                    ' ИТОГО' with a leading space, so the stored value must match exactly, space
                    ' included.
                    strSQL = "SELECT '' as НаименованиеУчЛесничества, Данные_4ГЛР.РеквизитМатНомер, " +
                        "Данные_4ГЛР.РеквизитМатДата, Данные_4ГЛР.РеквизитКоНомер, Данные_4ГЛР.РеквизитКоДата, " +
                        "Данные_4ГЛР.Площадь, Данные_4ГЛР.КолКвартал, Данные_4ГЛР.КолВыдел, Данные_4ГЛР.ПлощадьКроме  " _
                                + "FROM Данные_4ГЛР  WHERE (((Данные_4ГЛР.КодСубъектаРФ)='" + mySubSql +
                                "') AND ((Данные_4ГЛР.КодЛесничества)='" + lesnCodeSql +
                                "') and (Данные_4ГЛР.НаименованиеУчЛесничества=' ИТОГО'));"
                    ' The sheet, the query and the starting cell (row 18, column 1) are handed to
                    ' CFRXLOut.
                    CFRXLOut(myWS, strSQL, 18, 1)  '---получили строку  Итого ---
                    ' The blank first cell of the total row is overwritten with the district name
                    ' and set in bold.
                    myWS.cells(18, 1).value = rdr(1)
                    myWS.cells(18, 1).Font.Bold = True

                    ' Detail rows keep the name, area and count columns. The requisite columns and
                    ' ПлощадьКроме are replaced by the literal 'x', and the rows are ordered by
                    ' name from row 19 down.
                    strSQL = "SELECT Данные_4ГЛР.НаименованиеУчЛесничества, " +
                        "'x' as РеквизитМатНомер, " +
                        "'x' as РеквизитМатДата, " +
                        "'x' as РеквизитКоНомер, " +
                        "'x' as РеквизитКоДата, " +
                        "Данные_4ГЛР.Площадь, Данные_4ГЛР.КолКвартал, Данные_4ГЛР.КолВыдел, " +
                        "'x' as ПлощадьКроме  " _
                        + "FROM Данные_4ГЛР  WHERE (((Данные_4ГЛР.КодСубъектаРФ)='" + mySubSql +
                        "') AND ((Данные_4ГЛР.КодЛесничества)='" + lesnCodeSql +
                        "') and (Данные_4ГЛР.НаименованиеУчЛесничества<>' ИТОГО')) ORDER BY Данные_4ГЛР.НаименованиеУчЛесничества;"
                    CFRXLOut(myWS, strSQL, 19, 1)

                    '----------------------

                    '----------------------«-
                    ' формируем наименование папки результирующего отчёта по текущей дате формата 2015_7_30
                    NameDir = Year(Now()) & "_" & Month(Now()) & "_" & Microsoft.VisualBasic.DateAndTime.Day(Now) ' имя папки из даты запуска
                    '  задаём для имя сохраняемого файла
                    NmExpPack = Directory.GetCurrentDirectory() + "\Выходные_документы\" + NameDir + "\4_RALROLIA_приказ_" + mySub + "_" &
                             rdr(0) & "_" & frmMain.cmbox_ПериодОтчета.Text & ".xls"
                    ' фильтруем на слишком длинные пути
                    If VB.Len(NmExpPack) > 255 Then
                        MsgBox("Очень длинный путь установки программы!!! Отчёт не может быть сохранён!!!")
                    Else
                        '-------проверяем наличие файла под таким именем и стираем его
                        If VB.Dir(NmExpPack) <> "" Then Kill(NmExpPack)
                        myWB.SaveAs(Filename:=NmExpPack)
                    End If
                    ' False closes the workbook without saving it again, since SaveAs has already
                    ' written the file (or the save was skipped).
                    myWB.close(False)
                    myWS = Nothing
                    myWB = Nothing
                Loop

                ' The progress form is closed only after every district has been processed.
                L_Выполнение_ПБ.Close()
            Else
                ' Single-district mode: the template is opened once and filled with the same
                ' layout as in the loop.
                myWB = myApp.Workbooks.Open(filename:=NameF)
                ' заголовок областная
                myWS = myApp.ActiveWorkbook.Sheets("4-RALROLIA_лесничество")
                myWS.select()
                '--------------------------

                '  Лесничество
                strSQL = "SELECT Словарь_СубъектовРФ.НаименованиеСубъектаРФ, Словарь_Лесничеств.НаименованиеЛесничества " _
                    + " FROM Словарь_СубъектовРФ INNER JOIN Словарь_Лесничеств ON Словарь_СубъектовРФ.КодСубъектаРФ = Словарь_Лесничеств.КодСубъектаРФ " _
                    + " WHERE (((Словарь_СубъектовРФ.КодСубъектаРФ)='" + mySubSql + "') AND ((Словарь_Лесничеств.КодЛесничества)='" +
                    myLesnSql + "'));"
                ' Subject and district names come from a single join on both codes; if no row
                ' matches, both names stay empty.
                cmd = New OleDbCommand(strSQL, con)
                rdr = cmd.ExecuteReader
                Do While rdr.Read
                    nameMySub = rdr(0)
                    nameMyLesn = rdr(1)
                    Exit Do
                Loop

                L_Выполнение_ПБ.Show()
                rdr.Close()
                myWS.cells(10, 7).value = nameMySub 'найденный ранее субъект
                myWS.cells(12, 7).value = nameMyLesn
                myWS.cells(8, 5).value = frmMain.cmbox_ПериодОтчета.Text

                L_Выполнение_ПБ.LabelFile.Text = "Заполняется отчёт по приказу по лесничеству " + vbNewLine + nameMyLesn
                strSQL = "SELECT ПериодОтчета.ДатаОтчета FROM ПериодОтчета;"
                cmd = New OleDbCommand(strSQL, con)
                rdr = cmd.ExecuteReader
                rdr.Close()
                myWS = myApp.ActiveWorkbook.Sheets("4-RALROLIA_лесничество")
                myWS.select()
                '--------------------------
                ' читаем значения по конкретному субъекту и лесничеству и конкретной строке (в ней указано наименование лесничества и учитывается от субъект и лесничество
                strSQL = "SELECT Данные_4ГЛР.НаименованиеУчЛесничества, Данные_4ГЛР.РеквизитМатНомер, " +
                      "Данные_4ГЛР.РеквизитМатДата, Данные_4ГЛР.РеквизитКоНомер, Данные_4ГЛР.РеквизитКоДата, " +
                      "Данные_4ГЛР.Площадь, Данные_4ГЛР.КолКвартал, Данные_4ГЛР.КолВыдел, Данные_4ГЛР.ПлощадьКроме  " _
                      + "FROM Данные_4ГЛР  WHERE (((Данные_4ГЛР.КодСубъектаРФ)='" + mySubSql +
                      "') AND ((Данные_4ГЛР.КодЛесничества)='" + myLesnSql + "')) ORDER BY Данные_4ГЛР.НаименованиеУчЛесничества;"
                ' Same row-fitting rule as in the loop: the template's three rows cover up to
                ' three data rows, and each row beyond that causes one insert at row 19.
                myQ = 0
                cmd_int = New OleDbCommand(strSQL, con)
                rdr1 = cmd_int.ExecuteReader
                Do While rdr1.Read
                    myQ = myQ + 1
                Loop
                rdr1.Close()
                If myQ > 2 Then ' в шаблоне уже есть 3 строки
                    For iqq = 0 To myQ - 3 'на единицу меньше, т.к. уже есть 3 строки
                        myWS.cells(19, 1).EntireRow.Insert(CopyOrigin:=1)
                    Next
                End If
                strSQL = "SELECT '' as НаименованиеУчЛесничества, Данные_4ГЛР.РеквизитМатНомер, " +
                      "Данные_4ГЛР.РеквизитМатДата, Данные_4ГЛР.РеквизитКоНомер, Данные_4ГЛР.РеквизитКоДата, " +
                      "Данные_4ГЛР.Площадь, Данные_4ГЛР.КолКвартал, Данные_4ГЛР.КолВыдел, Данные_4ГЛР.ПлощадьКроме  " _
                      + "FROM Данные_4ГЛР  WHERE (((Данные_4ГЛР.КодСубъектаРФ)='" + mySubSql +
                      "') AND ((Данные_4ГЛР.КодЛесничества)='" + myLesnSql + "') and (Данные_4ГЛР.НаименованиеУчЛесничества=' ИТОГО'));"
                ' As in the loop, the total row starts at row 18 and its first cell is then
                ' replaced by the district name.
                CFRXLOut(myWS, strSQL, 18, 1)  '---получили строку  Итого ---
                myWS.cells(18, 1).value = nameMyLesn
                myWS.cells(18, 1).Font.Bold = True

                strSQL = "SELECT Данные_4ГЛР.НаименованиеУчЛесничества, " +
                                        "'x' as РеквизитМатНомер, " +
                                        "'x' as РеквизитМатДата, " +
                                        "'x' as РеквизитКоНомер, " +
                                        "'x' as РеквизитКоДата, " +
                                        "Данные_4ГЛР.Площадь, Данные_4ГЛР.КолКвартал, Данные_4ГЛР.КолВыдел, " +
                                        "'x' as ПлощадьКроме  " _
                                        + "FROM Данные_4ГЛР  WHERE (((Данные_4ГЛР.КодСубъектаРФ)='" + mySubSql +
                                        "') AND ((Данные_4ГЛР.КодЛесничества)='" + myLesnSql +
                                        "') and (Данные_4ГЛР.НаименованиеУчЛесничества<>' ИТОГО')) ORDER BY Данные_4ГЛР.НаименованиеУчЛесничества;"
                ' Detail rows start at row 19, directly below the total row.
                CFRXLOut(myWS, strSQL, 19, 1)

                '----------------------

                '----------------------«-
                ' формируем наименование папки результирующего отчёта по текущей дате формата 2015_7_30
                NameDirLesn = Year(Now()) & "_" & Month(Now()) & "_" & Microsoft.VisualBasic.DateAndTime.Day(Now) ' имя папки из даты запуска
                '  задаём для имя сохраняемого файла
                NmExpF = Directory.GetCurrentDirectory() + "\Выходные_документы\" + NameDirLesn + "\4_RALROLIA_приказ_" + mySub + "_" +
                         myLesn + "_" + frmMain.cmbox_ПериодОтчета.Text + ".xls"
                '-------проверяем наличие файла под таким именем и стираем его
                If VB.Dir(NmExpF) <> "" Then Kill(NmExpF)
                ' Any existing file with this name is removed first, then the workbook is saved
                ' under that path.
                myWB.SaveAs(Filename:=NmExpF)
                myWB.close()
                myWS = Nothing
                myWB = Nothing
                L_Выполнение_ПБ.Close()
            End If


            '-------
            myApp.quit()
            myApp = Nothing
            L_program.KillKillEXCEL()
            con.Close()
        Catch ex As Exception
            ' On any error, the connection and the progress form are closed, the message is shown,
            ' and L_program.KillKillEXCEL is called. myApp is not quit in this block.
            con.Close()
            L_Выполнение_ПБ.Close()
            MsgBox(ex.Message)
            L_program.KillKillEXCEL()
        End Try
    End Sub

End Module
