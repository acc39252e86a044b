Imports System.IO
Imports System.Data.OleDb
Partial Module L_Отчёты

    Public Sub L_Форма_14_Свод(ByVal mySub As String)
        ' формирование сводной 14-RALROLIA сразу по всем лесничествам субъекта
        Dim con14 As New OleDbConnection
        con14.ConnectionString = String.Format(strConnBD, strBD)
        ' The connection is opened before the Try, so a failure to open it is not handled by the
        ' Catch below and reaches the caller instead.
        con14.Open()

        Try
            Dim mySql As String = "" ' строка запроса
            Dim myRow As Integer = 14
            Dim myCount As Integer = 0
            Dim cmd14 As New OleDbCommand

            Dim myName As String = ""
            Dim sFileName As String = ""
            Dim nameFolder As String
            Dim myStr2 As String = "" ' строка запроса

            Dim appXLS As Object

            Dim myRec As OleDbDataReader

            Dim myDir As String = Directory.GetCurrentDirectory

            ' проверки наличия файлов шаблонов в текущей директории
            Dim myShablon As String = myDir & "\Шаблоны\" & Shablon_GLR_sub
            If Dir(myShablon) = "" Then
                MsgBox("В текущей директории не найден файл шаблона " & Shablon_GLR_sub)
                con14.Close()
                Exit Sub
            Else
                ' создание папки вывода при необходимости
                L_СозданиеПапки()

                If mySub = "" Then
                    MsgBox("Не указан субъект  для формирования отчёта!!!")
                    con14.Close()
                    Exit Sub
                End If

                ' Single quotes are doubled so the subject code can sit inside the quoted SQL
                ' literals below.
                Dim mySubSql As String = Replace(mySub, "'", "''")

                appXLS = CreateObject("Excel.Application")

                ' открываем ранее подготовленный шаблон отчёта
                myWB = appXLS.Workbooks.Open(filename:=myShablon)

                ' наименование субъекта
                mySql = "SELECT Словарь_СубъектовРФ.НаименованиеСубъектаРФ FROM Словарь_СубъектовРФ WHERE (((Словарь_СубъектовРФ.КодСубъектаРФ)='" & mySubSql & "'));"
                cmd14 = New OleDbCommand(mySql, con14)
                myRec = cmd14.ExecuteReader

                ' If several rows match, the last one wins, and if none match myName stays "". A
                ' NULL name cannot be converted to String and ends up in the Catch.
                While myRec.Read
                    myName = myRec.Item(0)
                End While
                myRec.Close()

                ' количество лесничеств 
                mySql = "SELECT DISTINCT Данные_14ГЛР.КодЛесничества, Словарь_Лесничеств.НаименованиеЛесничества " & _
                                " FROM Данные_14ГЛР INNER JOIN Словарь_Лесничеств ON (Данные_14ГЛР.КодЛесничества = Словарь_Лесничеств.КодЛесничества) AND (Данные_14ГЛР.КодСубъектаРФ = Словарь_Лесничеств.КодСубъектаРФ) " & _
                                " WHERE ( ((Данные_14ГЛР.КодСубъектаРФ)='" & mySubSql & "'));"
                cmd14 = New OleDbCommand(mySql, con14)
                myRec = cmd14.ExecuteReader
                ' The reader gives no row count, so the distinct forestries are counted by reading
                ' them through.
                myCount = 0
                While myRec.Read
                    myCount = myCount + 1
                End While
                myRec.Close()


                myWS = appXLS.ActiveWorkbook.Sheets("Часть 1")

                myWS.select

                ' The header cells differ between the two sheets: Part 2 uses (11,4) and (8,5).
                myWS.cells(11, 3).value = myName
                myWS.cells(8, 3).value = frmMain.cmbox_ПериодОтчета.Text

                ' With no forestries, Part 1 still gets its header cells but no table data.
                If Not myCount = 0 Then

                    ' Площадь земель по целевому назначению 


                    mySql = "SELECT  Sum(Данные_14ГЛР.Площадь)/1000 AS [Sum-Площадь]  " & _
                    "FROM Данные_14ГЛР  WHERE (((Данные_14ГЛР.КодСубъектаРФ)='" & mySubSql & "') );"


                    ' This is the area total for the whole subject, divided by 1000, so 2,500,000
                    ' becomes 2500.
                    CFRXLOut(myWS, mySql, 20, 6)
                    myWS.cells(20, 1).value = myName
                    СтрокаЖирно(myWS, 20, 1, 6)


                    'Площадь лесного фонда находящегося в собственности РФ и в собственности субъекта РФ, по принадлежности объектам лесной солидарной сети и целевому назначению

                    mySql = "SELECT Запрос1.Площадь_1  " & _
                            " FROM Сп_ОбъектЛС_14 LEFT JOIN ( SELECT Sum(Данные_14ГЛР.Площадь)/1000 AS Площадь_1, Данные_14ГЛР.КодОбъектаЛС  FROM Данные_14ГЛР   WHERE(((Данные_14ГЛР.КодСубъектаРФ) = '{0}') )  GROUP BY Данные_14ГЛР.КодОбъектаЛС ) as Запрос1 ON Сп_ОбъектЛС_14.КодОбъектаЛС = Запрос1.КодОбъектаЛС  ORDER BY Сп_ОбъектЛС_14.КодОбъектаЛС;"

                    ' The LEFT JOIN gives one row per Сп_ОбъектЛС_14 entry in code order,
                    ' including entries with no data, whose sum comes out empty.
                    CFRXLOut(myWS, String.Format(mySql, mySubSql), 21, 6)

                    cmd14 = New OleDbCommand(String.Format(mySql, mySubSql, myStr2), con14)
                    myRec = cmd14.ExecuteReader
                    myRec.Close()


                    ' т.к. в исходном запросе все выборки сгруппированны, а в шаблоне не все вводятся в сводную таблицу (например, земли сельхоз назначения) то сначала нужно сделать вставку строк по количеству
                    ' выведеных строк
                    If myCount > 0 Then
                        ' This inserts myCount*10-2 rows at row 31 to make room for the 10-row
                        ' blocks written from row 30. For example, 3 forestries give 28 inserted
                        ' rows.
                        For i As Integer = 0 To (myCount * 10) - 3
                            ' CopyOrigin 1 makes the new rows take their formatting from the row
                            ' below.
                            myWS.cells(31, 1).EntireRow.Insert(CopyOrigin:=1)
                        Next
                    End If


                    ' The block count used for the row insertion came from the same distinct
                    ' forestry codes that this loop runs over, one 10-row block each.
                    mySql = "SELECT DISTINCT Данные_14ГЛР.КодЛесничества, Словарь_Лесничеств.НаименованиеЛесничества " & _
                            " FROM Данные_14ГЛР INNER JOIN Словарь_Лесничеств ON (Данные_14ГЛР.КодЛесничества = Словарь_Лесничеств.КодЛесничества) AND (Данные_14ГЛР.КодСубъектаРФ = Словарь_Лесничеств.КодСубъектаРФ) " & _
                            " WHERE ( ((Данные_14ГЛР.КодСубъектаРФ)='" & mySubSql & "')) order by  Данные_14ГЛР.КодЛесничества;"

                    cmd14 = New OleDbCommand(mySql, con14)
                    myRec = cmd14.ExecuteReader
                    myRow = 30


                    While myRec.Read()
                        ' Площадь лесного фонда находящегося в собственности РФ и в собственности субъекта РФ, по принадлежности объектам лесной солидарной сети и целевому назначению
                        mySql = "SELECT Словарь_Лесничеств.НаименованиеЛесничества, '' AS В1, '' AS В2, '' AS В3, '' AS В4, Sum([Площадь])/1000 AS В5 " & _
                                " FROM Данные_14ГЛР INNER JOIN Словарь_Лесничеств ON (Данные_14ГЛР.КодЛесничества = Словарь_Лесничеств.КодЛесничества) AND (Данные_14ГЛР.КодСубъектаРФ = Словарь_Лесничеств.КодСубъектаРФ) " & _
                                " WHERE(((Данные_14ГЛР.КодСубъектаРФ) = '{0}') And ((Данные_14ГЛР.КодЛесничества) = '{1}'))  GROUP BY Словарь_Лесничеств.НаименованиеЛесничества;"

                        ' The forestry header row holds the name, four blank columns and the area
                        ' divided by 1000.
                        CFRXLOut(myWS, String.Format(mySql, mySubSql, myRec(0)), myRow, 1)
                        СтрокаЖирно(myWS, myRow, 1, 6)

                        'Площадь лесного фонда находящегося в собственности РФ и в собственности субъекта РФ, по принадлежности объектам лесной солидарной сети и целевому назначению
                        mySql = "SELECT Сп_ОбъектЛС_14.Наименование, 'x' AS В1, 'x' AS В2, 'x' AS В3, 'x' AS В4, Sum(Запрос1.Площадь_1)/1000 AS [Sum-Площадь_1] " & _
                                " FROM Сп_ОбъектЛС_14 LEFT JOIN " & _
                                "(SELECT Sum(Данные_14ГЛР.Площадь) AS Площадь_1, Данные_14ГЛР.КодОбъектаЛС  FROM Данные_14ГЛР   " & _
                                " WHERE(((Данные_14ГЛР.КодСубъектаРФ) = '{0}') And ((Данные_14ГЛР.КодЛесничества) = '{1}'))  GROUP BY Данные_14ГЛР.КодОбъектаЛС )  AS Запрос1 ON Сп_ОбъектЛС_14.КодОбъектаЛС = Запрос1.КодОбъектаЛС " & _
                                " GROUP BY Сп_ОбъектЛС_14.Наименование, Сп_ОбъектЛС_14.КодОбъектаЛС  ORDER BY Сп_ОбъектЛС_14.КодОбъектаЛС;"

                        CFRXLOut(myWS, String.Format(mySql, mySubSql, myRec(0)), myRow + 1, 1)

                        ' Each forestry takes a fixed 10-row block: one header row plus the rows
                        ' from Сп_ОбъектЛС_14. If that table holds more than 9 entries, a block
                        ' runs into the next one.
                        myRow = myRow + 10
                    End While
                    myRec.Close()
                    myWS.cells(8, 1).select
                    myWS = Nothing
                End If

                ' поиск количества строк по лесничествам и участковым лесничествам (для формирования сводной)
                mySql = "SELECT distinct Данные_14ГЛР_Плюс.КодЛесничества FROM Данные_14ГЛР_Плюс where (((Данные_14ГЛР_Плюс.КодСубъектаРФ)='" & mySubSql & "'));"
                cmd14 = New OleDbCommand(mySql, con14)
                myRec = cmd14.ExecuteReader

                myCount = 0
                While myRec.Read()
                    myCount = myCount + 1
                End While
                myRec.Close()

                mySql = "SELECT distinct Данные_14ГЛР_Плюс.КодЛесничества, Данные_14ГЛР_Плюс.НаименованиеУчЛесничества FROM Данные_14ГЛР_Плюс where (((Данные_14ГЛР_Плюс.КодСубъектаРФ)='" & mySubSql & "'));"
                cmd14 = New OleDbCommand(mySql, con14)
                myRec = cmd14.ExecuteReader

                While myRec.Read()
                    myCount = myCount + 1
                End While

                myRec.Close()
                'конец поиска количества строк по лесничествам и участковым лесничествам (для формирования сводной)

                myWS = appXLS.ActiveWorkbook.Sheets("Часть 2")

                myWS.select

                myWS.cells(11, 4).value = myName
                myWS.cells(8, 5).value = frmMain.cmbox_ПериодОтчета.Text

                If myCount <> 0 Then

                    'Таксовая характеристика покрытых лесными насаждениями земель лесного фонда находящихся в собственности субъекта РФ, по лесничествам, участковым лесничествам (территориальным отделам, отделениям, лесхозам) 

                    mySql = "SELECT Sum(Данные_14ГЛР_Плюс.Количество) AS [Sum-Количество]  " & _
                            " FROM Данные_14ГЛР_Плюс  WHERE (((Данные_14ГЛР_Плюс.КодСубъектаРФ)='{0}') );"

                    ' The subject total is written to row 21 before the insertion below. The
                    ' inserted rows push it down so it ends up under all detail rows.
                    CFRXLOut(myWS, String.Format(mySql, mySubSql), 21, 9)

                    ' т.к. в исходном запросе все выборки сгруппированны, а в шаблоне не все вводятся в сводную таблицу (например, земли сельхоз назначения) то сначала нужно сделать вставку строк по количеству
                    ' выведеных строк
                    If myCount > 1 Then
                        ' This inserts myCount-1 rows above row 21. With myCount 9, 8 rows go in,
                        ' the detail rows fill rows 20–28 and the total lands on row 29, which is
                        ' where myRow ends and gets bolded.
                        For i As Integer = 0 To myCount - 2
                            ' CopyOrigin 0 makes the new rows take their formatting from the row
                            ' above.
                            myWS.cells(21, 1).EntireRow.Insert(CopyOrigin:=0)
                        Next
                    End If

                    myRow = 20



                    ' перечень участковых лесничеств в лесничестве 
                    mySql = "SELECT distinct Данные_14ГЛР_Плюс.КодЛесничества FROM Данные_14ГЛР_Плюс where (((Данные_14ГЛР_Плюс.КодСубъектаРФ)='" & mySubSql & "'));"
                    cmd14 = New OleDbCommand(mySql, con14)
                    ' A separate reader is used because myRec is reopened inside the loop while
                    ' this one is still being iterated.
                    rdr = cmd14.ExecuteReader
                    Do While rdr.Read

                        'Таксовая характеристика покрытых лесными насаждениями земель лесного фонда находящихся в собственности субъекта РФ, по лесничествам, участковым лесничествам (территориальным отделам, отделениям, лесхозам)

                        mySql = "select Словарь_Лесничеств.НаименованиеЛесничества, Данные_14ГЛР_Плюс.НаименованиеУчЛесничества, 'x' AS В1, 'x' AS В2, 'x' AS В3, 'x' AS В4, 'x' AS В5, 'x' AS В6, Sum(Данные_14ГЛР_Плюс.Количество) AS [Sum-Количество] " & _
                                " FROM Данные_14ГЛР_Плюс INNER JOIN Словарь_Лесничеств ON (Данные_14ГЛР_Плюс.КодЛесничества = Словарь_Лесничеств.КодЛесничества) AND (Данные_14ГЛР_Плюс.КодСубъектаРФ = Словарь_Лесничеств.КодСубъектаРФ) " & _
                                " WHERE (((Данные_14ГЛР_Плюс.КодСубъектаРФ)='{0}') AND ((Данные_14ГЛР_Плюс.КодЛесничества)='{1}')) " & _
                                " GROUP BY Словарь_Лесничеств.НаименованиеЛесничества, Данные_14ГЛР_Плюс.НаименованиеУчЛесничества " & _
                                " ORDER BY Данные_14ГЛР_Плюс.НаименованиеУчЛесничества; "

                        CFRXLOut(myWS, String.Format(mySql, mySubSql, rdr(0)), myRow, 1)

                        ' The same sub-forestry query is run again only to count the rows just
                        ' written, so myRow can move past them. This overwrites the overall count,
                        ' which is no longer needed once the insertion is done.
                        cmd14 = New OleDbCommand(String.Format(mySql, mySubSql, rdr(0)), con14)
                        myRec = cmd14.ExecuteReader
                        myCount = 0
                        While myRec.Read()
                            myCount = myCount + 1
                        End While
                        myRec.Close()

                        myRow = myRow + myCount

                        'Таксовая характеристика покрытых лесными насаждениями земель лесного фонда находящихся в собственности субъекта РФ, по лесничествам, участковым лесничествам (территориальным отделам, отделениям, лесхозам) +++

                        mySql = "SELECT 'Всего по лесничеству' as НаименованиеЛесничества, 'x' AS НаименованиеУчЛесничества, 'x' AS В1, 'x' AS В2, 'x' AS В3, 'x' AS В4, 'x' AS В5, 'x' AS В6,Sum(Данные_14ГЛР_Плюс.Количество) AS [Sum-Количество] " & _
                                " FROM Данные_14ГЛР_Плюс INNER JOIN Словарь_Лесничеств ON (Данные_14ГЛР_Плюс.КодЛесничества = Словарь_Лесничеств.КодЛесничества) AND (Данные_14ГЛР_Плюс.КодСубъектаРФ = Словарь_Лесничеств.КодСубъектаРФ) " & _
                                " WHERE (((Данные_14ГЛР_Плюс.КодСубъектаРФ)='{0}') AND ((Данные_14ГЛР_Плюс.КодЛесничества)='{1}')) " & _
                                " GROUP BY Словарь_Лесничеств.НаименованиеЛесничества; "

                        CFRXLOut(myWS, String.Format(mySql, mySubSql, rdr(0)), myRow, 1)
                        СтрокаЖирно(myWS, myRow, 1, 9)
                        ' -4108 is Excel's centre alignment, applied to the 'x' in column 2 of the
                        ' forestry total row.
                        myWS.cells(myRow, 2).HorizontalAlignment = -4108
                        myRow = myRow + 1

                    Loop
                    rdr.Close()

                    СтрокаЖирно(myWS, myRow, 1, 9)

                End If
                myWS.cells(8, 1).select

                myWS = Nothing

                ' The first sheet is selected so the saved file opens on Part 1.
                myWB.sheets(1).select

                ' The folder name parts are not zero-padded, so month 3 gives "_3_".
                nameFolder = Year(Now) & "_" & Month(Now) & "_" & Microsoft.VisualBasic.DateAndTime.Day(Now)

                sFileName = Directory.GetCurrentDirectory & "\Выходные_документы\" & nameFolder & "\14_RALROLIA_" & mySub & "_00_" & frmMain.cmbox_ПериодОтчета.Text & ".xls"

                ' If the path is too long the report is not saved, yet the workbook is still
                ' closed below, so nothing is produced.
                If Len(sFileName) > 255 Then
                    MsgBox("Очень длинный путь установки программы!!! Отчёт не может быть сохранён!!!")
                Else
                    ' Removing an existing file first keeps SaveAs from stopping on Excel's
                    ' overwrite prompt.
                    If Dir(sFileName) <> "" Then
                        Kill(sFileName)
                    End If
                    myWB.SaveAs(Filename:=sFileName)
                End If

                ' The workbook is closed with False so the changes are not written back to the
                ' template.
                myWB.close(False)

                myWB = Nothing

                L_Выполнение_ПБ.Close()

            End If

            appXLS.quit()
            appXLS = Nothing

            KillKillEXCEL()

            ' отключение от базы данных 
            con14.Close()
            L_Выполнение_ПБ.Close()

        Catch ex As Exception
            con14.Close()
            MsgBox(ex.Message)
            KillKillEXCEL()
        End Try
    End Sub
End Module
