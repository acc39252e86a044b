' Builds Excel copies of report form 14 for one subject code, and either one forestry code or "*",
' which means every forestry of that subject found in Данные_14ГЛР or Данные_14ГЛР_Плюс. For each
' forestry it opens the template through late-bound Excel and fills sheet "Часть 1" from
' Данные_14ГЛР and sheet "Часть 2" from Данные_14ГЛР_Плюс. It then saves the workbook under
' Выходные_документы in a folder named by today's date. Headers get the subject name, forestry
' name and the period text of frmMain.cmbox_ПериодОтчета, and data blocks are written by CFRXLOut
' at fixed cell anchors after template rows are inserted to fit them. In the "*" branch the reader
' rdr holds the forestry list open through the whole loop, while each per-forestry query uses its
' own reader.
Imports System.Data.OleDb

Partial Module L_Отчёты
    'Копирование_14-RALROLIA_лесничества+субъект
    Public Sub L_Форма_14_лесн(ByVal mySub As String, ByVal myLesn As String)

        '*****************************************************************************************************
        '* Процедура копирует табличную часть документа и заполняет её данными за конкретный период
        '*****************************************************************************************************
        Dim myConnection As New OleDb.OleDbConnection 'Объявление переменной подключения
        ' strConnBD is a format string whose placeholder takes strBD; Open runs before the Try, so
        ' a failed open is not handled by the Catch below and reaches the caller.
        myConnection.ConnectionString = String.Format(strConnBD, strBD) 'строка подключения к БД в BIN
        myConnection.Open() ' Открытие соединения с БД

        ' There is no Finally block, so each early Exit Sub inside the Try closes the connection
        ' itself before leaving.
        Try
            Dim mySQL As String = "" 'Переменная строки SQL запроса
            Dim myCommandForm14 As New OleDb.OleDbCommand 'Объявление переменной запроса
            Dim myName As String = "" 'Переменная наименование КодСубъектаРФ 
            Dim myName2 As String = "" 'Переменная наименование Учреждения лесного хозяйства
            Dim myRec As Integer = 0 'счетчик записей в запросе
            Dim myRec2 As Integer = 0 'счетчик записей в запросе
            ' Both the template and the output folder are found relative to the process working
            ' directory, not the executable's folder.
            Dim myPath As String = System.IO.Directory.GetCurrentDirectory 'Полный путь для сохранения отчётов 
            Dim fullName As String = myPath & "\Шаблоны\" & Shablon_GLR_lesn 'Полный путь для шаблона отчётов
            ' Dir returns an empty string when the file is absent; this check runs before Excel is
            ' started, so nothing is left to clean up on this exit.
            If Dir(fullName) = "" Then MsgBox("В текущей директории не найден файл шаблона " & Shablon_GLR_lesn) : myConnection.Close() : Exit Sub
            ' This runs before the subject and forestry check below, so it happens even when the
            ' report is then refused.
            Call L_program.L_СозданиеПапки() 'создание папки сохранения отчетов за период
            ' An empty code stops the report; myLesn = "*" is valid and selects the all-forestries
            ' branch.
            If mySub = "" Or myLesn = "" Then   ' Проверка на наличие субъекта и лесничества
                MsgBox("Не указан субъект или лесничество для формирования отчёта!!!") : myConnection.Close() : Exit Sub
            End If
            ' Doubling single quotes keeps a quote inside a code from ending the SQL literal, e.g.
            ' O'1 becomes O''1; the raw mySub and myLesn are still used in the file names.
            Dim mySubSQL As String = Replace(mySub, "'", "''") 'код субъекта для SQL запроса
            Dim myLesnSQL As String = Replace(myLesn, "'", "''") 'код лесничества для SQL запроса
            ' Parts are not zero-padded, so month 3 and day 5 give a folder ending in _3_5, not
            ' _03_05.
            Dim myDate As String = Year(Now()) & "_" & Month(Now()) & "_" & Microsoft.VisualBasic.DateAndTime.Day(Now()) 'Дата сообщения

            ' One Excel instance serves every workbook opened below and is quit once after all of
            ' them.
            Dim objApp = CreateObject("Excel.Application") 'инициализация объекта

            mySQL = "SELECT Словарь_СубъектовРФ.НаименованиеСубъектаРФ FROM Словарь_СубъектовРФ  " & _
                    "WHERE ((Словарь_СубъектовРФ.КодСубъектаРФ)='" & mySubSQL & "');"
            myCommandForm14 = New OleDbCommand(mySQL, myConnection) 'Объявление запроса SQL
            rdr = myCommandForm14.ExecuteReader
            ' Only the first row is read; when the subject code is not in the dictionary, myName
            ' stays "" and the header cell is left blank.
            While rdr.Read()            ' Выборка переменных по SQL запросу
                myName = rdr(0)
                Exit While
            End While
            rdr.Close()
            If myLesn = "*" Then   'Печать по всем лесничествам субъекта РФ
                ' The progress form is shown only in this branch, but it is closed in both
                ' branches and in the Catch.
                L_Выполнение_ПБ.Show()
                ' UNION without ALL drops duplicate codes, so a forestry present in both tables
                ' yields one workbook; a forestry present only in the Плюс table still gets a
                ' workbook with Part 1 left unfilled.
                mySQL = "SELECT distinct Данные_14ГЛР.КодЛесничества " & _
                        "FROM Данные_14ГЛР WHERE (((Данные_14ГЛР.КодСубъектаРФ)='" & mySubSQL & "'))union " & _
                        "SELECT distinct Данные_14ГЛР_Плюс.КодЛесничества " & _
                        "FROM Данные_14ГЛР_Плюс WHERE (((Данные_14ГЛР_Плюс.КодСубъектаРФ)='" & mySubSQL & "'));"
                myCommandForm14 = New OleDbCommand(mySQL, myConnection) 'Объявление запроса SQL
                rdr = myCommandForm14.ExecuteReader
                ' rdr stays open for the whole loop because rdr(0) is read again when the file
                ' name is built, so it must not be closed or advanced inside the loop.
                While rdr.Read()            ' Выборка переменных по SQL запросу
                    Dim myKodLesn As String = Replace(rdr(0) & "", "'", "''") 'код лесничества для SQL запроса
                    ' Each forestry gets a fresh copy of the template, so rows inserted for one
                    ' forestry never carry into the next.
                    myWB = objApp.Workbooks.Open(filename:=fullName)
                    mySQL = "SELECT DISTINCT Словарь_Лесничеств.НаименованиеЛесничества " & _
                            " FROM Данные_14ГЛР INNER JOIN Словарь_Лесничеств ON " & _
                            "(Данные_14ГЛР.КодЛесничества = Словарь_Лесничеств.КодЛесничества) AND " & _
                            "(Данные_14ГЛР.КодСубъектаРФ = Словарь_Лесничеств.КодСубъектаРФ) " & _
                            " WHERE (((Данные_14ГЛР.КодЛесничества)='" & myKodLesn & "') AND " & _
                            "((Данные_14ГЛР.КодСубъектаРФ)='" & mySubSQL & "'));"
                    ' This join only decides whether Part 1 is filled: myRec counts distinct
                    ' names, so it is 0 when Данные_14ГЛР has no rows for this forestry or when
                    ' those rows have no matching dictionary entry.
                    myCommandForm14 = New OleDbCommand(mySQL, myConnection) 'Объявление запроса SQL
                    Dim myRdrForm14 As OleDbDataReader = myCommandForm14.ExecuteReader
                    myRec = 0
                    While myRdrForm14.Read()            ' Подсчёт количества записей
                        myRec = myRec + 1
                    End While

                    myRdrForm14.Close()
                    mySQL = "SELECT Словарь_Лесничеств.НаименованиеЛесничества " & _
                            " FROM Словарь_Лесничеств  " & _
                            " WHERE (((Словарь_Лесничеств.КодЛесничества)='" & myKodLesn & "') AND " & _
                            "((Словарь_Лесничеств.КодСубъектаРФ)='" & mySubSQL & "'));"
                    ' The name is read straight from the dictionary so the header shows it even
                    ' when the forestry has no Part 1 data.
                    myCommandForm14 = New OleDbCommand(mySQL, myConnection) 'Объявление запроса SQL
                    myRdrForm14 = myCommandForm14.ExecuteReader
                    ' If the dictionary has no row for this code, the name stays empty.
                    myName2 = ""
                    ' If several dictionary rows match, the last one read wins.
                    While myRdrForm14.Read()            ' Выборка переменных по SQL запросу
                        myName2 = myRdrForm14(0)
                    End While

                    myRdrForm14.Close()

                    ' Workbooks.Open makes the new workbook active, so ActiveWorkbook here is the
                    ' copy just opened.
                    myWS = objApp.ActiveWorkbook.Sheets("Часть 1")    'Перемещение по страницам "Часть 1"
                    myWS.select
                    ' Cells(row, column): (11,3) is C11, (13,3) is C13 and (8,3) is C8.
                    myWS.cells(11, 3).value = myName 'Субъект РФ
                    myWS.cells(13, 3).value = myName2 'Лесничества
                    myWS.cells(8, 3).value = frmMain.cmbox_ПериодОтчета.Text
                    ' With no matching data only the header cells are filled and the template's
                    ' tables are left as they are.
                    If Not myRec = 0 Then
                        mySQL = "SELECT  Sum(Данные_14ГЛР.Площадь) AS [Sum-Площадь] " & _
                                " FROM Данные_14ГЛР " & _
                                " WHERE (((Данные_14ГЛР.КодСубъектаРФ)='" & mySubSQL & "') AND ((Данные_14ГЛР.КодЛесничества)='" & myKodLesn & "'));"
                        ' The query result is written starting at row 21, column 6. The name goes in
                        ' column 1 of the same row.
                        Call CFRXLOut(myWS, mySQL, 21, 6)  'итог по лесничеству
                        ' Bold is applied after CFRXLOut writes the value, so the formatting lands
                        ' on the written total.
                        myWS.cells(21, 6).font.bold = True
                        myWS.cells(21, 1).value = myName2
                        ' LEFT JOIN from Сп_ОбъектЛС_14 returns one row per object type in code
                        ' order, including types with no data (their sum is null), so the column F
                        ' block from row 22 always has one row per type in the list.
                        mySQL = "SELECT Запрос1.Площадь_1 " & _
                            " FROM Сп_ОбъектЛС_14 LEFT JOIN ( SELECT Sum(Данные_14ГЛР.Площадь) AS Площадь_1, Данные_14ГЛР.КодОбъектаЛС " & _
                            " FROM Данные_14ГЛР  " & _
                            " WHERE(((Данные_14ГЛР.КодСубъектаРФ) = '{0}') And ((Данные_14ГЛР.КодЛесничества) = '{1}')) " & _
                            " GROUP BY Данные_14ГЛР.КодОбъектаЛС ) as Запрос1 ON Сп_ОбъектЛС_14.КодОбъектаЛС = Запрос1.КодОбъектаЛС " & _
                            " ORDER BY Сп_ОбъектЛС_14.КодОбъектаЛС;"
                        'таблица итогов по форме правое верхнее
                        Call CFRXLOut(myWS, String.Format(mySQL, mySubSQL, myKodLesn), 22, 6)
                        ' The detail query is run twice: once here only to count rows, then again
                        ' inside CFRXLOut to write them.
                        mySQL = "SELECT Сп_ОбъектЛС_14.Наименование, Данные_14ГЛР.НаименованиеУчЛесничества, Данные_14ГЛР.Урочище, Данные_14ГЛР.Квартал, Данные_14ГЛР.Выделы, Данные_14ГЛР.Площадь " & _
                                " FROM Сп_ОбъектЛС_14 INNER JOIN Данные_14ГЛР ON Сп_ОбъектЛС_14.КодОбъектаЛС = Данные_14ГЛР.КодОбъектаЛС " & _
                                " WHERE(((Данные_14ГЛР.КодСубъектаРФ) = '{0}') And ((Данные_14ГЛР.КодЛесничества) = '{1}')) " & _
                                " ORDER BY Сп_ОбъектЛС_14.КодОбъектаЛС, Данные_14ГЛР.НаименованиеУчЛесничества, Данные_14ГЛР.Урочище, Данные_14ГЛР.Квартал;"
                        myCommandForm14 = New OleDbCommand(String.Format(mySQL, mySubSQL, myKodLesn), myConnection) 'Объявление запроса SQL
                        myRdrForm14 = myCommandForm14.ExecuteReader
                        myRec2 = 0
                        While myRdrForm14.Read()            ' Подсчёт количества записей
                            myRec2 = myRec2 + 1
                        End While
                        myRdrForm14.Close()

                        ' Row 32 starts the detail block; for n rows, n-1 rows are inserted at row
                        ' 32, e.g. 4 rows give 3 inserts and the data fills rows 32–35. CopyOrigin
                        ' 1 takes the new rows' format from the row below.
                        If myRec2 > 1 Then
                            For i = 0 To myRec2 - 2
                                myWS.cells(32, 1).EntireRow.Insert(CopyOrigin:=1)
                            Next
                        End If
                        ' The inserts sit below the totals at rows 21–22, so the totals written
                        ' earlier are not moved.
                        Call CFRXLOut(myWS, String.Format(mySQL, mySubSQL, myKodLesn), 32, 1) 'заполняет первую таблицу строками
                        ' Leaves the selection at A8, so the saved sheet opens with that cell
                        ' selected.
                        myWS.cells(8, 1).select
                    End If
                    myWS = Nothing

                    ' myName2 is not reset here, so when the Плюс table has no matching row the
                    ' Part 2 header keeps the dictionary name found for Part 1.
                    mySQL = "SELECT DISTINCT Словарь_Лесничеств.НаименованиеЛесничества " & _
                    " FROM Данные_14ГЛР_Плюс INNER JOIN Словарь_Лесничеств ON " & _
                    "(Данные_14ГЛР_Плюс.КодЛесничества = Словарь_Лесничеств.КодЛесничества) AND " & _
                    "(Данные_14ГЛР_Плюс.КодСубъектаРФ = Словарь_Лесничеств.КодСубъектаРФ) " & _
                            " WHERE (((Данные_14ГЛР_Плюс.КодЛесничества)='" & myKodLesn & "') AND " & _
                            "((Данные_14ГЛР_Плюс.КодСубъектаРФ)='" & mySubSQL & "'));"
                    myCommandForm14 = New OleDbCommand(mySQL, myConnection) 'Объявление запроса SQL
                    myRdrForm14 = myCommandForm14.ExecuteReader
                    myRec = 0
                    While myRdrForm14.Read()            ' Подсчёт количества записей
                        myRec = myRec + 1
                        myName2 = myRdrForm14(0)
                    End While

                    myRdrForm14.Close()
                    myWS = objApp.ActiveWorkbook.Sheets("Часть 2")    'Перемещение по страницам "Часть 2"
                    myWS.select
                    myWS.cells(11, 3).value = myName 'Субъект РФ
                    myWS.cells(13, 3).value = myName2 'Лесничества
                    ' On this sheet the period goes to D8, not C8 as on Part 1.
                    myWS.cells(8, 4).value = frmMain.cmbox_ПериодОтчета.Text
                    If Not myRec = 0 Then
                        ' The total is written to H22 before the detail rows are inserted.
                        mySQL = "SELECT Sum(Данные_14ГЛР_Плюс.Количество) AS [Sum-Количество]  " & _
                        " FROM Данные_14ГЛР_Плюс " & _
                        " WHERE (((Данные_14ГЛР_Плюс.КодСубъектаРФ)='{0}') AND ((Данные_14ГЛР_Плюс.КодЛесничества)='{1}'));"
                        Call CFRXLOut(myWS, String.Format(mySQL, mySubSQL, myKodLesn), 22, 8)  'итог по лесничеству
                        myWS.cells(22, 8).font.bold = True

                        ' IIf turns a nonzero Аттестация or Семеношение into 'да' and zero into
                        ' 'нет'; this query has no ORDER BY, so row order is whatever the database
                        ' returns.
                        mySQL = "SELECT Данные_14ГЛР_Плюс.НаименованиеУчЛесничества, Данные_14ГЛР_Плюс.Урочище, Данные_14ГЛР_Плюс.Квартал, Данные_14ГЛР_Плюс.Выделы, Сп_Порода.Наименование, IIf([Аттестация]<>0,'да','нет') AS В1, IIf([Семеношение]<>0,'да','нет') AS В2, Данные_14ГЛР_Плюс.Количество " & _
                        "FROM Сп_Порода INNER JOIN Данные_14ГЛР_Плюс ON Сп_Порода.КодПороды = Данные_14ГЛР_Плюс.КодПороды " & _
                        " WHERE (((Данные_14ГЛР_Плюс.КодСубъектаРФ)='{0}') AND ((Данные_14ГЛР_Плюс.КодЛесничества)='{1}'));"

                        myCommandForm14 = New OleDbCommand(String.Format(mySQL, mySubSQL, myKodLesn), myConnection) 'Объявление запроса SQL
                        myRdrForm14 = myCommandForm14.ExecuteReader
                        myRec2 = 0
                        While myRdrForm14.Read()            ' Подсчёт количества записей
                            myRec2 = myRec2 + 1
                        End While
                        myRdrForm14.Close()

                        ' Inserts go in at row 21, above the total already in H22, which pushes it
                        ' down: 3 detail rows give 2 inserts, so the data fills rows 21–23 and the
                        ' total ends in H24.
                        If myRec2 > 1 Then
                            For i = 0 To myRec2 - 2
                                myWS.cells(21, 1).EntireRow.Insert(CopyOrigin:=1)
                            Next
                        End If
                        Call CFRXLOut(myWS, String.Format(mySQL, mySubSQL, myKodLesn), 21, 1) 'заполняет первую таблицу строками
                        myWS.cells(8, 1).select

                    End If
                    myWS = Nothing
                    ' Selecting the first sheet makes it the one shown when the saved file is
                    ' opened.
                    myWB.sheets(1).select
                    Dim myPathSave As String 'файл для сохранения отчёта
                    ' The name uses the raw subject code, the forestry code from rdr(0) and the
                    ' period text, so all of them must be valid file-name characters.
                    myPathSave = System.IO.Directory.GetCurrentDirectory() & "\Выходные_документы\" & myDate & "\14_RALROLIA_" & mySub & "_" & rdr(0) & "_" & frmMain.cmbox_ПериодОтчета.Text & ".xls"
                    ' When the path exceeds 255 characters, this forestry's workbook is closed
                    ' unsaved and the loop goes on to the next code.
                    If Len(myPathSave) > 255 Then
                        MsgBox("Очень длинный путь установки программы!!! Отчёт не может быть сохранён!!!")
                    Else
                        ' An existing file is deleted first so that SaveAs does not stop on
                        ' Excel's overwrite prompt.
                        If Not Dir(myPathSave) = "" Then Kill(myPathSave) 'удаление файла если существует
                        myWB.SaveAs(Filename:=myPathSave)
                    End If

                    ' False discards changes on close; the file just saved already holds them.
                    myWB.close(False)
                    myWB = Nothing


                End While
                ' rdr is closed only after every forestry is processed, since the loop reads it on
                ' each pass.
                rdr.Close()
                L_Выполнение_ПБ.Close()
            Else 'печать по лесничеству и субъекту РФ
                ' Single-forestry branch: the same steps as the loop body, using myLesnSQL as the
                ' forestry code.
                myWB = objApp.Workbooks.Open(filename:=fullName)
                mySQL = "SELECT DISTINCT Словарь_Лесничеств.НаименованиеЛесничества " & _
                                " FROM Данные_14ГЛР INNER JOIN Словарь_Лесничеств ON " & _
                                "(Данные_14ГЛР.КодЛесничества = Словарь_Лесничеств.КодЛесничества) AND " & _
                                "(Данные_14ГЛР.КодСубъектаРФ = Словарь_Лесничеств.КодСубъектаРФ) " & _
                                " WHERE (((Данные_14ГЛР.КодЛесничества)='" & myLesnSQL & "') AND " & _
                                "((Данные_14ГЛР.КодСубъектаРФ)='" & mySubSQL & "'));"
                myCommandForm14 = New OleDbCommand(mySQL, myConnection) 'Объявление запроса SQL
                Dim myRdrForm14 As OleDbDataReader = myCommandForm14.ExecuteReader
                myRec = 0
                ' As in the loop, myRec only decides whether Part 1 gets data rows.
                While myRdrForm14.Read()            ' Подсчёт количества записей
                    myRec = myRec + 1
                End While
                myRdrForm14.Close()
                myWS = objApp.ActiveWorkbook.Sheets("Часть 1")    'Перемещение по страницам "Часть 1"
                myWS.select
                mySQL = "SELECT Словарь_Лесничеств.НаименованиеЛесничества " & _
                            " FROM Словарь_Лесничеств  " & _
                            " WHERE (((Словарь_Лесничеств.КодЛесничества)='" & myLesnSQL & "') AND " & _
                            "((Словарь_Лесничеств.КодСубъектаРФ)='" & mySubSQL & "'));"
                myCommandForm14 = New OleDbCommand(mySQL, myConnection) 'Объявление запроса SQL
                myRdrForm14 = myCommandForm14.ExecuteReader
                ' If no dictionary row matches, myName2 keeps its starting value "".
                While myRdrForm14.Read()            ' Выборка переменных по SQL запросу
                    myName2 = myRdrForm14(0)
                End While
                myRdrForm14.Close()
                myWS.cells(11, 3).value = myName 'Субъект РФ
                myWS.cells(13, 3).value = myName2 'Лесничества
                myWS.cells(8, 3).value = frmMain.cmbox_ПериодОтчета.Text
                If Not myRec = 0 Then
                    mySQL = "SELECT  Sum(Данные_14ГЛР.Площадь) AS [Sum-Площадь] " & _
                            " FROM Данные_14ГЛР " & _
                            " WHERE (((Данные_14ГЛР.КодСубъектаРФ)='" & mySubSQL & "') AND ((Данные_14ГЛР.КодЛесничества)='" & myLesnSQL & "'));"
                    ' Here the name goes to A21 after CFRXLOut has written the total to F21; the
                    ' cells differ, so the order does not change the result.
                    Call CFRXLOut(myWS, mySQL, 21, 6)  'итог по лесничеству
                    myWS.cells(21, 1).value = myName2
                    myWS.cells(21, 6).font.bold = True

                    mySQL = "SELECT Запрос1.Площадь_1 " & _
                        " FROM Сп_ОбъектЛС_14 LEFT JOIN ( SELECT Sum(Данные_14ГЛР.Площадь) AS Площадь_1, Данные_14ГЛР.КодОбъектаЛС " & _
                        " FROM Данные_14ГЛР  " & _
                        " WHERE(((Данные_14ГЛР.КодСубъектаРФ) = '{0}') And ((Данные_14ГЛР.КодЛесничества) = '{1}')) " & _
                        " GROUP BY Данные_14ГЛР.КодОбъектаЛС ) as Запрос1 ON Сп_ОбъектЛС_14.КодОбъектаЛС = Запрос1.КодОбъектаЛС " & _
                        " ORDER BY Сп_ОбъектЛС_14.КодОбъектаЛС;"
                    'таблица итогов по форме правое верхнее
                    Call CFRXLOut(myWS, String.Format(mySQL, mySubSQL, myLesnSQL), 22, 6)

                    mySQL = "SELECT Сп_ОбъектЛС_14.Наименование, Данные_14ГЛР.НаименованиеУчЛесничества, Данные_14ГЛР.Урочище, Данные_14ГЛР.Квартал, Данные_14ГЛР.Выделы, Данные_14ГЛР.Площадь " & _
                            " FROM Сп_ОбъектЛС_14 INNER JOIN Данные_14ГЛР ON Сп_ОбъектЛС_14.КодОбъектаЛС = Данные_14ГЛР.КодОбъектаЛС " & _
                            " WHERE(((Данные_14ГЛР.КодСубъектаРФ) = '{0}') And ((Данные_14ГЛР.КодЛесничества) = '{1}')) " & _
                            " ORDER BY Сп_ОбъектЛС_14.КодОбъектаЛС, Данные_14ГЛР.НаименованиеУчЛесничества, Данные_14ГЛР.Урочище, Данные_14ГЛР.Квартал;"
                    myCommandForm14 = New OleDbCommand(String.Format(mySQL, mySubSQL, myLesnSQL), myConnection) 'Объявление запроса SQL
                    myRdrForm14 = myCommandForm14.ExecuteReader
                    myRec2 = 0
                    While myRdrForm14.Read()            ' Подсчёт количества записей
                        myRec2 = myRec2 + 1
                    End While
                    myRdrForm14.Close()

                    ' Same sizing rule as the loop: n detail rows need n-1 inserts at row 32.
                    If myRec2 > 1 Then
                        For i = 0 To myRec2 - 2
                            myWS.cells(32, 1).EntireRow.Insert(CopyOrigin:=1)
                        Next
                    End If
                    Call CFRXLOut(myWS, String.Format(mySQL, mySubSQL, myLesnSQL), 32, 1) 'заполняет первую таблицу строками
                    myWS.cells(8, 1).select

                End If
                myWS = Nothing
                ' If the Плюс table has no matching row, myName2 keeps the Part 1 name for the
                ' Part 2 header.
                mySQL = "SELECT DISTINCT Словарь_Лесничеств.НаименованиеЛесничества " & _
                    " FROM Данные_14ГЛР_Плюс INNER JOIN Словарь_Лесничеств ON " & _
                    "(Данные_14ГЛР_Плюс.КодЛесничества = Словарь_Лесничеств.КодЛесничества) AND " & _
                    "(Данные_14ГЛР_Плюс.КодСубъектаРФ = Словарь_Лесничеств.КодСубъектаРФ) " & _
                        " WHERE (((Данные_14ГЛР_Плюс.КодЛесничества)='" & myLesnSQL & "') AND " & _
                        "((Данные_14ГЛР_Плюс.КодСубъектаРФ)='" & mySubSQL & "'));"
                myCommandForm14 = New OleDbCommand(mySQL, myConnection) 'Объявление запроса SQL
                myRdrForm14 = myCommandForm14.ExecuteReader
                myRec = 0
                While myRdrForm14.Read()            ' Подсчёт количества записей
                    myRec = myRec + 1
                    myName2 = myRdrForm14(0)
                End While

                myRdrForm14.Close()
                myWS = objApp.ActiveWorkbook.Sheets("Часть 2")    'Перемещение по страницам "Часть 2"
                myWS.select
                myWS.cells(11, 3).value = myName 'Субъект РФ
                myWS.cells(13, 3).value = myName2 'Лесничества
                myWS.cells(8, 4).value = frmMain.cmbox_ПериодОтчета.Text
                If Not myRec = 0 Then
                    mySQL = "SELECT Sum(Данные_14ГЛР_Плюс.Количество) AS [Sum-Количество]  " & _
                    " FROM Данные_14ГЛР_Плюс " & _
                    " WHERE (((Данные_14ГЛР_Плюс.КодСубъектаРФ)='{0}') AND ((Данные_14ГЛР_Плюс.КодЛесничества)='{1}'));"
                    Call CFRXLOut(myWS, String.Format(mySQL, mySubSQL, myLesnSQL), 22, 8)  'итог по лесничеству
                    myWS.cells(22, 8).font.bold = True
                    mySQL = "SELECT Данные_14ГЛР_Плюс.НаименованиеУчЛесничества, Данные_14ГЛР_Плюс.Урочище, Данные_14ГЛР_Плюс.Квартал, Данные_14ГЛР_Плюс.Выделы, Сп_Порода.Наименование, IIf([Аттестация]<>0,'да','нет') AS В1, IIf([Семеношение]<>0,'да','нет') AS В2, Данные_14ГЛР_Плюс.Количество " & _
                        "FROM Сп_Порода INNER JOIN Данные_14ГЛР_Плюс ON Сп_Порода.КодПороды = Данные_14ГЛР_Плюс.КодПороды " & _
                        " WHERE (((Данные_14ГЛР_Плюс.КодСубъектаРФ)='{0}') AND ((Данные_14ГЛР_Плюс.КодЛесничества)='{1}'));"

                    myCommandForm14 = New OleDbCommand(String.Format(mySQL, mySubSQL, myLesnSQL), myConnection) 'Объявление запроса SQL
                    myRdrForm14 = myCommandForm14.ExecuteReader
                    myRec2 = 0
                    While myRdrForm14.Read()            ' Подсчёт количества записей
                        myRec2 = myRec2 + 1
                    End While
                    myRdrForm14.Close()

                    ' Inserts at row 21 push the total written at H22 down by one row for each
                    ' insert.
                    If myRec2 > 1 Then
                        For i = 0 To myRec2 - 2
                            myWS.cells(21, 1).EntireRow.Insert(CopyOrigin:=1)
                        Next
                    End If
                    Call CFRXLOut(myWS, String.Format(mySQL, mySubSQL, myLesnSQL), 21, 1) 'заполняет первую таблицу строками
                    myWS.cells(8, 1).select
                End If
                myWS = Nothing
                myWB.sheets(1).select
                Dim myPathSave As String 'файл для сохранения отчёта
                ' The raw myLesn is used in the file name, where the loop used the code read from
                ' rdr.
                myPathSave = System.IO.Directory.GetCurrentDirectory() & "\Выходные_документы\" & myDate & "\14_RALROLIA_" & mySub & "_" & myLesn & "_" & frmMain.cmbox_ПериодОтчета.Text & ".xls"
                If Len(myPathSave) > 255 Then
                    MsgBox("Очень длинный путь установки программы!!! Отчёт не может быть сохранён!!!")
                Else
                    If Not Dir(myPathSave) = "" Then Kill(myPathSave) 'удаление файла если существует
                    myWB.SaveAs(Filename:=myPathSave)
                End If

                myWB.close(False)
                myWB = Nothing
                L_Выполнение_ПБ.Close()
            End If
            ' Excel is quit before KillKillEXCEL is called, so the instance opened above is closed
            ' first through automation.
            objApp.quit
            objApp = Nothing
            Call KillKillEXCEL()
            myConnection.Close()
            ' The folder name is built again from Now(), in the same format as myDate.
            MsgBox("Файлы сохранены в папку " & System.IO.Directory.GetCurrentDirectory() & "\Выходные_документы\" & Year(Now()) & "_" & Month(Now()) & "_" & Microsoft.VisualBasic.DateAndTime.Day(Now()))
        Catch ex As Exception
            ' Any error inside the Try ends the whole report: the message is shown, the progress
            ' form is closed and KillKillEXCEL is called; objApp.quit is not reached on this path.
            myConnection.Close()
            MsgBox(ex.Message)
            L_Выполнение_ПБ.Close()
            Call KillKillEXCEL()
        End Try
    End Sub

End Module
