' Builds the summary form 8 workbook for one subject code from the OleDb database through
' late-bound Excel automation. It checks that the template file exists and that a subject code was
' given. It then opens the template, writes the subject name and report period into header cells,
' and passes a grouped volume query to CFRXLOut. The result is saved under a dated output folder,
' and Excel is shut down with KillKillEXCEL. It relies on shared module state: myWB, myWS, rdr,
' strConnBD, strBD and Shablon_GLR_sub.
Imports System.IO
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.OleDb

Partial Module L_Отчёты

    '  ФОРМА №8 RALROLIA  Сводная лесосека по основным лесозаготовительным машинам и механизмам 
    Public Sub L_Форма_8_Свод(ByVal mySub As String)

        ' Определяем переменные строки подключения
        Dim L_Connection_8_Свод As New OleDbConnection


        ' Строка запроса
        Dim L_SQLКвартал_8_Свод As String

        ' Вычисляем строку подключения для 1-ой базы данных
        L_Connection_8_Свод.ConnectionString = String.Format(strConnBD, strBD)
        ' The connection is opened before Try, so a failure here reaches the caller instead of the
        ' Catch. Every exit path below closes the connection by hand, because there is no Finally
        ' block.
        L_Connection_8_Свод.Open()


        ' Определяем переменные запроса
        Dim L_CMD_8_Свод As OleDbCommand

        ' These hold the template path, the output path, the dated folder name, the working
        ' directory and the subject name read from the dictionary.
        Dim sTFileXLS As String
        Dim sOutFileXLS As String
        Dim sCopyName As String
        Dim sCurDir As String
        Dim L_region_8_Свод As String

        Try

            ' Инициализурем переменные
            L_SQLКвартал_8_Свод = ""

            L_CMD_8_Свод = New OleDbCommand
            ' This stays empty when the subject code has no dictionary row, so the header cell is
            ' then written blank.
            L_region_8_Свод = ""


            ' Вычисляем текущую  папки
            sCurDir = System.IO.Directory.GetCurrentDirectory()

            ' Определяем какой будет файл на выходе
            sTFileXLS = sCurDir & "\Шаблоны\" & Shablon_GLR_sub

            ' Проверка наличие шаблона
            If Dir(sTFileXLS) = "" Then
                ' Dir returns an empty string when no file matches, so a missing template ends the
                ' report before Excel is started.
                MsgBox("В текущей директории не найден файл шаблона " & Shablon_GLR_sub)
                L_Connection_8_Свод.Close()
                Exit Sub
            End If

            ' ПРОВЕРКА НАЛИЧИЯ ДИРЕКТОРИИ В КОТОРУЮ УСТАНАВЛИВАЕМ ФАЙЛ
            '--------------------------------------------------------------
            Call L_СозданиеПапки()


            ' ВЫХОД ИЗ ПРОГРАММЫ ЕСЛИ НЕ ЗАДАНО ОБЯЗАТЕЛЬНОЕ ЗАВИСИМОЕ ПОЛЕ
            '--------------------------------------------------------------
            If mySub = "" Then
                ' This check runs after L_СозданиеПапки, so the folder step happens even when no
                ' subject is given.
                MsgBox("Не указан субъект  для формирования отчёта!!!")
                L_Connection_8_Свод.Close()
                Exit Sub
            End If


            ' 1. ОТКРЫВАЕМ EXCEL И СОЗДАЕМ КНИГУ
            '-----------------------------------------------
            Dim oExcel = CreateObject("Excel.Application")

            ' The template is opened directly and later written elsewhere with SaveAs. If the
            ' sheet name below does not match exactly, the call throws and control goes to the
            ' Catch.
            myWB = oExcel.Workbooks.Open(filename:=sTFileXLS)
            myWS = oExcel.ActiveWorkbook.Sheets("8-RALROLIA_суб")

            ' ---------------------------------------------------------

            ' 2. Вывод заголовка отчета 
            L_SQLКвартал_8_Свод = "SELECT " & _
             "Словарь_СубъектовРФ.НаименованиеСубъектаРФ " & _
             "FROM Словарь_СубъектовРФ " & _
             " WHERE ((Словарь_СубъектовРФ.КодСубъектаРФ)=?);"


            L_CMD_8_Свод = New OleDb.OleDbCommand(L_SQLКвартал_8_Свод, L_Connection_8_Свод)
            ' OleDb binds "?" markers by position, so the parameter name here is only a label.
            L_CMD_8_Свод.Parameters.AddWithValue("КодСубъектаРФ", mySub)
            '------------------------------------
            rdr = L_CMD_8_Свод.ExecuteReader()
            '------------------------------------


            While rdr.Read()
                ' Only the first matching row is used. Exit While stops the loop after it.
                L_region_8_Свод = rdr(0)
                Exit While
            End While


            ' The reader is closed before the next query runs on the same connection.
            rdr.Close()

            ' ПРОГРЕСС БАР
            L_Выполнение_ПБ.Show()

            myWS.select

            ' Row 10, column 12 receives the subject name, and row 8, column 7 receives the period
            ' text shown on the main form.
            myWS.cells(10, 12).value = L_region_8_Свод
            myWS.cells(8, 7).value = frmMain.cmbox_ПериодОтчета.Text
            L_Выполнение_ПБ.LabelFile.Text = "Заполняется отчёт по субъекту " & vbCrLf & L_region_8_Свод


            ' The subquery sums each volume column per subject, КодКЛ and cutting type, and
            ' divides by 1000, so sums of 2500 and 500 give 2.5 and 0.5. HAVING keeps only mySub,
            ' with single quotes doubled. The LEFT JOIN gives every cutting type in
            ' Сп_РасчётнаяЛесосека_8 at least one row, with nulls where there is no data. A type
            ' with several КодКЛ values produces one row per КодКЛ.
            L_SQLКвартал_8_Свод = "SELECT " & _
       " Данные_8ГЛР_1.РЛОбъёмВсего," & _
       " Данные_8ГЛР_1.РЛОбъёмХвИтого," & _
       " Данные_8ГЛР_1.РЛОбъёмХвСосна," & _
       " Данные_8ГЛР_1.РЛОбъёмХвЕль," & _
       " Данные_8ГЛР_1.РЛОбъёмХвДругие," & _
       " Данные_8ГЛР_1.РЛОбъёмТвИтого," & _
       " Данные_8ГЛР_1.РЛОбъёмТвДуб," & _
       " Данные_8ГЛР_1.РЛОбъёмТвБук," & _
       " Данные_8ГЛР_1.РЛОбъёмТвДругие," & _
       " Данные_8ГЛР_1.РЛОбъёмМяИтого," & _
       " Данные_8ГЛР_1.РЛОбъёмМяБерёза," & _
       " Данные_8ГЛР_1.РЛОбъёмМяОсина," & _
       " Данные_8ГЛР_1.РЛОбъёмМяДругие," & _
       " Данные_8ГЛР_1.ФОбъёмВсего," & _
       " Данные_8ГЛР_1.ФОбъёмХвИтого," & _
       " Данные_8ГЛР_1.ФОбъёмХвСосна," & _
       " Данные_8ГЛР_1.ФОбъёмХвЕль," & _
       " Данные_8ГЛР_1.ФОбъёмХвДругие," & _
       " Данные_8ГЛР_1.ФОбъёмТвИтого," & _
       " Данные_8ГЛР_1.ФОбъёмТвДуб," & _
       " Данные_8ГЛР_1.ФОбъёмТвБук," & _
       " Данные_8ГЛР_1.ФОбъёмТвДругие," & _
       " Данные_8ГЛР_1.ФОбъёмМяИтого," & _
       " Данные_8ГЛР_1.ФОбъёмМяБерёза," & _
       " Данные_8ГЛР_1.ФОбъёмМяОсина," & _
       " Данные_8ГЛР_1.ФОбъёмМяДругие " & _
       " FROM Сп_РасчётнаяЛесосека_8 LEFT JOIN (SELECT Данные_8ГЛР.КодСубъектаРФ, Данные_8ГЛР.КодКЛ, Данные_8ГЛР.КодВидаРубок, Sum([Данные_8ГЛР].[РЛОбъёмВсего])/1000 AS РЛОбъёмВсего, Sum([Данные_8ГЛР].[РЛОбъёмХвИтого])/1000 AS РЛОбъёмХвИтого, Sum([Данные_8ГЛР].[РЛОбъёмХвСосна])/1000 AS РЛОбъёмХвСосна, Sum([Данные_8ГЛР].[РЛОбъёмХвЕль])/1000 AS РЛОбъёмХвЕль, Sum([Данные_8ГЛР].[РЛОбъёмХвДругие])/1000 AS РЛОбъёмХвДругие, Sum([Данные_8ГЛР].[РЛОбъёмТвИтого])/1000 AS РЛОбъёмТвИтого, Sum([Данные_8ГЛР].[РЛОбъёмТвДуб])/1000 AS РЛОбъёмТвДуб, Sum([Данные_8ГЛР].[РЛОбъёмТвБук])/1000 AS РЛОбъёмТвБук, Sum([Данные_8ГЛР].[РЛОбъёмТвДругие])/1000 AS РЛОбъёмТвДругие, Sum([Данные_8ГЛР].[РЛОбъёмМяИтого])/1000 AS РЛОбъёмМяИтого, Sum([Данные_8ГЛР].[РЛОбъёмМяБерёза])/1000 AS РЛОбъёмМяБерёза, Sum([Данные_8ГЛР].[РЛОбъёмМяОсина])/1000 AS РЛОбъёмМяОсина, Sum([Данные_8ГЛР].[РЛОбъёмМяДругие])/1000 AS РЛОбъёмМяДругие, Sum([Данные_8ГЛР].[ФОбъёмВсего])/1000 AS ФОбъёмВсего, Sum([Данные_8ГЛР].[ФОбъёмХвИтого])/1000 AS ФОбъёмХвИтого, Sum([Данные_8ГЛР].[ФОбъёмХвСосна])/1000 AS ФОбъёмХвСосна, Sum([Данные_8ГЛР].[ФОбъёмХвЕль])/1000 AS ФОбъёмХвЕль, Sum([Данные_8ГЛР].[ФОбъёмХвДругие])/1000 AS ФОбъёмХвДругие, Sum([Данные_8ГЛР].[ФОбъёмТвИтого])/1000 AS ФОбъёмТвИтого, Sum([Данные_8ГЛР].[ФОбъёмТвДуб])/1000 AS ФОбъёмТвДуб, Sum([Данные_8ГЛР].[ФОбъёмТвБук])/1000 AS ФОбъёмТвБук, Sum([Данные_8ГЛР].[ФОбъёмТвДругие])/1000 AS ФОбъёмТвДругие, Sum([Данные_8ГЛР].[ФОбъёмМяИтого])/1000 AS ФОбъёмМяИтого, Sum([Данные_8ГЛР].[ФОбъёмМяБерёза])/1000 AS ФОбъёмМяБерёза, Sum([Данные_8ГЛР].[ФОбъёмМяОсина])/1000 AS ФОбъёмМяОсина, Sum([Данные_8ГЛР].[ФОбъёмМяДругие])/1000 AS ФОбъёмМяДругие " & _
       " FROM Данные_8ГЛР " & _
       " GROUP BY Данные_8ГЛР.КодСубъектаРФ, Данные_8ГЛР.КодКЛ, Данные_8ГЛР.КодВидаРубок" & _
       " HAVING (((Данные_8ГЛР.КодСубъектаРФ)='" & Replace(mySub, "'", "''") & "')) " & _
       " ORDER BY Данные_8ГЛР.КодВидаРубок  )  AS Данные_8ГЛР_1 ON Сп_РасчётнаяЛесосека_8.КодВидаРубок = Данные_8ГЛР_1.КодВидаРубок;"

            ' The filled sheet, the query text and the pair 20, 4 are handed to CFRXLOut.
            CFRXLOut(myWS, L_SQLКвартал_8_Свод, 20, 4)

            ' Определяем текущую дату и время
            sCopyName = Year(Now()) & "_" & Month(Now()) & "_" & Day(Now())


            ' Определяем папки и каталоги в которых будет лежать итоговый файл
            sOutFileXLS = Directory.GetCurrentDirectory _
                 & "\Выходные_документы\" & sCopyName & "\8_RALROLIA_" & mySub & "_00" _
                & "_" & frmMain.cmbox_ПериодОтчета.Text & ".xls"



            ' Увеличить наименование файла больше 256
            If Len(sOutFileXLS) > 255 Then
                ' When the path is too long, nothing is saved, but the workbook is still closed
                ' below without saving, so the filled report is discarded.
                MsgBox("Очень длинный путь установки программы!!! " & _
                       "Отчёт на может быть сохранён!!!")
            Else
                ' ЗАТИРАЕМ СУЩЕСТВУЮЖИЙ ФАЙЛ (УДЕЛЯЕМ ЕГО)
                If Dir(sOutFileXLS) <> "" Then
                    ' The existing file is deleted first, so SaveAs never meets a file of the same
                    ' name.
                    Kill(sOutFileXLS)
                End If

                ' The dated folder must already exist here, or SaveAs throws and the Catch handles
                ' it.
                myWB.SaveAs(Filename:=sOutFileXLS)
            End If

            ' ЗАКРЫВАЕМ ФАЙЛ EXCEL
            '------------------------------------------------------------
            myWB.close(False)

            ' References are dropped before Quit so the automation objects can be released.
            myWS = Nothing
            myWB = Nothing
            oExcel.quit()
            oExcel = Nothing


            ' This is called on both the normal path and the error path, after Excel has been
            ' asked to quit.
            Call KillKillEXCEL()

            L_Connection_8_Свод.Close()

            L_Выполнение_ПБ.Close()


        Catch ex As Exception

            ' On error the workbook is neither saved nor closed, and Excel is not asked to quit.
            ' Shutting down the Excel process is left to KillKillEXCEL.
            L_Connection_8_Свод.Close()
            L_Выполнение_ПБ.Close()
            MsgBox(ex.Message)

            Call KillKillEXCEL()

        End Try

    End Sub


End Module
