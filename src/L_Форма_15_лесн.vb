Partial Module L_Отчёты
    ''' <summary>
    ''' Builds form 15-RALROLIA. mySub is the subject code. myLesn is one district code, or "*" for every
    ''' district of the subject that has data. Both must be non-empty.
    ''' </summary>
    Public Sub L_Форма_15_лесн(ByVal mySub As String, ByVal myLesn As String)
        Dim cn As New OleDb.OleDbConnection 'Объявляем переменную подключения
        cn.ConnectionString = String.Format(strConnBD, strBD) 'Формируем строку подключения

        cn.Open() 'открываем БД
        Try
            Dim SQLText As String = "" 'Объявление переменных
            Dim cmd = New OleDb.OleDbCommand '
            Dim Субъект As String = "", Лесничество As String = "" 'Объявление переменных
            Dim curr_dir As String = IO.Directory.GetCurrentDirectory() 'Получаем путь к текущей папке
            Dim myWrkBk_PATH As String = curr_dir + "\Шаблоны\" + Shablon_GLR_lesn 'Формируем имя файла, путь к файлу
            If FileSystem.Dir(myWrkBk_PATH) = "" Then
                MsgBox("В текущей директории не найден файл шаблона " & Shablon_GLR_lesn)
                cn.Close()
                Exit Sub
            End If
            L_СозданиеПапки() 'Создание папки
            ' This check runs only after the template check and folder creation. An empty code
            ' stops here before Excel is started.
            If mySub = "" Or myLesn = "" Then
                MsgBox("Не указан субъект или лесничество для формирования отчёта!!!")
                cn.Close()
                Exit Sub
            End If
            Dim objApp = CreateObject("Excel.Application")
            ' "*" covers only districts that have rows in Данные_15ГЛР for this subject, because
            ' of the DISTINCT and INNER JOIN below. Dictionary entries without data get no file.
            If myLesn = "*" Then 'По всем Лесничествам
                SQLText = "SELECT Словарь_СубъектовРФ.НаименованиеСубъектаРФ FROM Словарь_СубъектовРФ " +
          " WHERE ((Словарь_СубъектовРФ.КодСубъектаРФ)=?);" 'Формирование текста запроса
                cmd = New OleDb.OleDbCommand(SQLText, cn) 'выгрузка резульатата запроса в переменную
                cmd.Parameters.AddWithValue("?", mySub)
                rdr = cmd.ExecuteReader 'Читаем данные
                ' Only the first row is taken. If the code is not found, Субъект stays "" and the
                ' reports go out without a subject name.
                While rdr.Read
                    Субъект = rdr.Item(0) 'Наименование субъекта
                    Exit While
                End While
                rdr.Close() 'Закрываем выгрузку

                L_Выполнение_ПБ.Show()  'Включение формы готовности
                SQLText = "SELECT distinct Данные_15ГЛР.КодЛесничества, Словарь_Лесничеств.НаименованиеЛесничества " +
          " FROM Данные_15ГЛР INNER JOIN Словарь_Лесничеств ON (Данные_15ГЛР.КодЛесничества = Словарь_Лесничеств.КодЛесничества) AND (Данные_15ГЛР.КодСубъектаРФ = Словарь_Лесничеств.КодСубъектаРФ) " +
          " WHERE (((Данные_15ГЛР.КодСубъектаРФ)=?));" 'Формирование текста запроса
                Dim inti As Integer = 0
                cmd = New OleDb.OleDbCommand(SQLText, cn) 'выгрузка резульатата запроса в переменную
                cmd.Parameters.AddWithValue("?", mySub)
                rdr = cmd.ExecuteReader 'Читаем данные
                While rdr.Read
                    inti = inti + 1 'Вычисление количества записей в выгрузке
                End While
                rdr.Close() 'Закрываем выгрузку
                ' The same query runs again because a data reader reads forward only, and the
                ' counting pass has already used it up.
                cmd = New OleDb.OleDbCommand(SQLText, cn) 'выгрузка резульатата запроса в переменную
                cmd.Parameters.AddWithValue("?", mySub)
                rdr = cmd.ExecuteReader 'Читаем данные
                While rdr.Read 'Цикл заполнения данными для записи
                    'Открытие шаблона
                    myWB = objApp.Workbooks.Open(filename:=myWrkBk_PATH) 'Открытие файла
                    myWS = objApp.ActiveWorkbook.Sheets("15-RALROLIA_лесничество") 'Активный лист
                    myWS.select 'Переход на лист
                    myWS.cells(9, 3).value = Субъект
                    myWS.cells(11, 3).value = rdr.Item(1)
                    myWS.cells(7, 2).value = frmMain.cmbox_ПериодОтчета.Text
                    ' The LEFT JOIN from the activity list gives one row for every kind with Выход
                    ' not 0, even where the district has no data; those rows get empty sums.
                    ' Ordering by kind code keeps the row order the same in every report.
                    SQLText = "SELECT Sum(Данные_15ГЛР_1.ОбъёмУстан) AS [Sum-ОбъёмУстан], Sum(Данные_15ГЛР_1.ОбъёмВыполнение) AS [Sum-ОбъёмВыполнение] " +
" FROM Сп_ВидыМероприятий_15 LEFT JOIN (SELECT Данные_15ГЛР.ОбъёмУстан, Данные_15ГЛР.ОбъёмВыполнение, Данные_15ГЛР.КодВидыМероприятий " +
" FROM Данные_15ГЛР " +
" WHERE (((Данные_15ГЛР.КодЛесничества)='" & Replace(rdr.Item(0).ToString(), "'", "''") & "') AND ((Данные_15ГЛР.КодСубъектаРФ)='" & Replace(mySub, "'", "''") & "'))) " +
 "as Данные_15ГЛР_1 ON Сп_ВидыМероприятий_15.КодВидыМероприятий = Данные_15ГЛР_1.КодВидыМероприятий " +
 " GROUP BY Сп_ВидыМероприятий_15.КодВидыМероприятий, Сп_ВидыМероприятий_15.Наименование, Сп_ВидыМероприятий_15.Выход " +
 " HAVING(((Сп_ВидыМероприятий_15.Выход) <> 0)) " +
 " ORDER BY Сп_ВидыМероприятий_15.КодВидыМероприятий;"
                    CFRXLOut(myWS, SQLText, 16, 4)
                    ' Month and day are not padded with zeros, so month 3 and day 5 give the
                    ' folder "..._3_5".
                    Dim Папка_Первая As String = Year(Now) & "_" & Month(Now) & "_" & Microsoft.VisualBasic.DateAndTime.Day(Now) 'Формирование имени первой папки
                    Dim ПутьСохранения = IO.Directory.GetCurrentDirectory() + "\Выходные_документы\" + Папка_Первая + "\15_RALROLIA_" + mySub + "_" & rdr.Item(0) & "_" & frmMain.cmbox_ПериодОтчета.Text & ".xls" 'Формирование пути сохранения
                    ' A path over 255 characters is not saved. The workbook is still closed and
                    ' the loop goes on to the next district.
                    If Len(ПутьСохранения) > 255 Then
                        MsgBox("Очень длинный путь установки программы!!! Отчёт не может быть сохранён!!!")
                    Else
                        ' The old file is deleted first so SaveAs does not stop on an overwrite
                        ' question.
                        If FileSystem.Dir(ПутьСохранения) <> "" Then FileSystem.Kill(ПутьСохранения) 'Удаление файла при наличии
                        myWB.SaveAs(Filename:=ПутьСохранения) 'Сохранение файла
                    End If
                    ' False throws away changes, since the copy has already been saved or skipped.
                    myWB.close(False) 'Закрытие файла
                    myWS = Nothing
                    myWB = Nothing
                End While
                L_Выполнение_ПБ.Close() 'выключение формы готовности
            Else
                'Открытие шаблона
                myWB = objApp.Workbooks.Open(filename:=myWrkBk_PATH) 'Открытие файла
                myWS = objApp.ActiveWorkbook.Sheets("15-RALROLIA_лесничество") 'Активный лист
                myWS.select 'Переход на лист
                SQLText = "SELECT Словарь_СубъектовРФ.НаименованиеСубъектаРФ, Словарь_Лесничеств.НаименованиеЛесничества " +
          " FROM Словарь_СубъектовРФ INNER JOIN Словарь_Лесничеств ON Словарь_СубъектовРФ.КодСубъектаРФ = Словарь_Лесничеств.КодСубъектаРФ " +
          " WHERE (((Словарь_СубъектовРФ.КодСубъектаРФ)=?) AND ((Словарь_Лесничеств.КодЛесничества)=?));" 'Формирование текста запроса
                cmd = New OleDb.OleDbCommand(SQLText, cn) 'выгрузка резульатата запроса в переменную
                cmd.Parameters.AddWithValue("?", mySub)
                cmd.Parameters.AddWithValue("?", myLesn)
                rdr = cmd.ExecuteReader 'Читаем данные
                ' Only the first matching row is used. If nothing matches, both names stay "".
                While rdr.Read
                    Субъект = rdr.Item(0) 'Наименование субъекта
                    Лесничество = rdr.Item(1) 'Наименование лесничества
                    Exit While
                End While
                L_Выполнение_ПБ.Show()  'Включение формы готовности
                rdr.Close() 'Закрываем выгрузку

                myWS.cells(9, 3).value = Субъект
                myWS.cells(11, 3).value = Лесничество
                myWS.cells(7, 2).value = frmMain.cmbox_ПериодОтчета.Text
                L_Выполнение_ПБ.LabelFile.Text = "Заполняется отчёт по " & vbNewLine & Лесничество

                SQLText = "SELECT ПериодОтчета.ДатаОтчета FROM ПериодОтчета;" 'Формирование текста запроса
                cmd = New OleDb.OleDbCommand(SQLText, cn) 'выгрузка резульатата запроса в переменную
                rdr = cmd.ExecuteReader 'Читаем данные
                rdr.Close()
                myWS = objApp.ActiveWorkbook.Sheets("15-RALROLIA_лесничество") 'Активный лист
                myWS.select 'Переход на лист
                myWS.cells(9, 3).value = Субъект
                myWS.cells(7, 2).value = frmMain.cmbox_ПериодОтчета.Text
                myWS.cells(11, 3).value = Лесничество
                SQLText = "SELECT Sum(Данные_15ГЛР_1.ОбъёмУстан) AS [Sum-ОбъёмУстан], Sum(Данные_15ГЛР_1.ОбъёмВыполнение) AS [Sum-ОбъёмВыполнение] " +
" FROM Сп_ВидыМероприятий_15 LEFT JOIN (SELECT Данные_15ГЛР.ОбъёмУстан, Данные_15ГЛР.ОбъёмВыполнение, Данные_15ГЛР.КодВидыМероприятий " +
" FROM Данные_15ГЛР " +
" WHERE (((Данные_15ГЛР.КодЛесничества)='" & Replace(myLesn, "'", "''") & "') AND ((Данные_15ГЛР.КодСубъектаРФ)='" & Replace(mySub, "'", "''") & "'))) " +
 "as Данные_15ГЛР_1 ON Сп_ВидыМероприятий_15.КодВидыМероприятий = Данные_15ГЛР_1.КодВидыМероприятий " +
 " GROUP BY Сп_ВидыМероприятий_15.КодВидыМероприятий, Сп_ВидыМероприятий_15.Наименование, Сп_ВидыМероприятий_15.Выход " +
 " HAVING(((Сп_ВидыМероприятий_15.Выход) <> 0)) " +
 " ORDER BY Сп_ВидыМероприятий_15.КодВидыМероприятий;"
                CFRXLOut(myWS, SQLText, 16, 4)
                Dim Папка_Первая As String = Year(Now) & "_" & Month(Now) & "_" & Microsoft.VisualBasic.DateAndTime.Day(Now) 'Формирование имени первой папки
                Dim ПутьСохранения = IO.Directory.GetCurrentDirectory() + "\Выходные_документы\" + Папка_Первая + "\15_RALROLIA_" + mySub + "_" + myLesn + "_" + frmMain.cmbox_ПериодОтчета.Text + ".xls" 'Формирование пути сохранения
                If FileSystem.Dir(ПутьСохранения) <> "" Then FileSystem.Kill(ПутьСохранения) 'Удаление файла при наличии
                myWB.SaveAs(Filename:=ПутьСохранения) 'Сохранение файла
                myWB.close 'Закрытие файла
                myWS = Nothing
                myWB = Nothing
                L_Выполнение_ПБ.Close() 'выключение формы готовности
            End If
            objApp.quit()
            objApp = Nothing
            KillKillEXCEL() 'Удаляем ХВОСТЫ

            cn.Close()

            MsgBox("Файлы сохранены в папку " & IO.Directory.GetCurrentDirectory() & "\Выходные_документы\" & Year(Now) & "_" & Month(Now) & "_" & Microsoft.VisualBasic.DateAndTime.Day(Now))
        Catch ex As Exception
            ' On any error the connection and the progress form are closed and the message is
            ' shown. Files already saved stay in place.
            cn.Close()
            L_Выполнение_ПБ.Close()
            MsgBox(ex.Message)
            KillKillEXCEL() 'Удаляем ХВОСТЫ
        End Try
    End Sub


End Module
