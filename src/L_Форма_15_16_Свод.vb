' Builds two subject-level summary workbooks, one for form 16 and one for form 15, from an OLE DB
' database through a late-bound Excel instance. Each sub checks that the shared template
' Shablon_GLR_sub exists and that a subject code is given, then opens the template and picks its
' own sheet. It looks up the subject's name, writes it with the reporting period from frmMain, and
' hands an aggregate query to CFRXLOut. The workbook is saved into a date-named folder and Excel
' is shut down. Both subs work through the module-level myWB, myWS and rdr and reset the workbook
' and sheet to Nothing when finished.
Imports System.IO
Imports System.Data.OleDb

Partial Module L_Отчёты
#Region "Выходные формы"
	'Форма № 16/1-RALROLIA_сv. Свод к форме № 16-RALROLIA по субъекту
	Public Sub L_Форма_16_Свод(ByVal mySub As String)
		' The connection is opened before Try, so a failure to open is not caught by the handler
		' below and goes to the caller.
		Dim conn As OleDbConnection = New OleDbConnection
		conn.ConnectionString = String.Format(strConnBD, strBD)
		conn.Open()
		Try
			Dim cmd_select As String = ""
			Dim cmd As New OleDbCommand
			Dim nameSub As String = ""
			Dim path_source As String = System.IO.Directory.GetCurrentDirectory
			Dim path_shablon As String = path_source & "\Шаблоны\" & Shablon_GLR_sub
			Dim Svod As String
			Dim nameFolder As String
		'Проверка наличия шаблона
			If Dir(path_shablon) = "" Then
				MsgBox("В текущей директории не найден файл шаблона " & Shablon_GLR_sub)
				conn.Close()
				Exit Sub
			End If
		'"Процесс" проверки и создания папки "Выходные документы"
			L_СозданиеПапки()
		'Проверка если нет субъекта
			If mySub = "" Then
				MsgBox("Не указан субъект  для формирования отчёта!!!")
				conn.Close()
				Exit Sub
			End If
		'Создание Excel - объекта
			Dim xlApp As Object ' Объявляем переменную
			xlApp = CreateObject("Excel.Application")  ' Создаем объект Excel

			' The template itself is opened; the result goes to a new path through SaveAs, and
			' close(False) later discards the changes, so the template file is not written back.
			myWB = xlApp.Workbooks.Open(filename:=path_shablon)
			myWS = xlApp.ActiveWorkbook.Sheets("16-RALROLIA_суб")

			cmd_select = "SELECT Словарь_СубъектовРФ.НаименованиеСубъектаРФ FROM Словарь_СубъектовРФ " & _
			 " WHERE ((Словарь_СубъектовРФ.КодСубъектаРФ)=?);"
			cmd = New OleDbCommand(cmd_select, conn)
			cmd.Parameters.AddWithValue("@КодСубъектаРФ", mySub)
			' Only the first row is read; when the code has no match, nameSub stays empty and the
			' name cell is filled with an empty value.
			rdr = cmd.ExecuteReader()
			Do While rdr.Read()
				nameSub = rdr.Item(0)
				Exit Do
			Loop
			rdr.Close()
			L_Выполнение_ПБ.Show()
			myWS.select
			' Form 16 writes the name to row 9, column 4, and form 15 writes it to column 3; both
			' put the period in row 7, column 2.
			myWS.cells(9, 4).value = nameSub
			myWS.cells(7, 2).value = frmMain.cmbox_ПериодОтчета.Text
			L_Выполнение_ПБ.LabelFile.Text = "Заполняется отчёт по субъекту " & vbCrLf & nameSub

		'Выгрузка свода в RALROLIA-16 по субъекту по видам мероприятий и всего
			cmd_select = "SELECT Запрос2.[Sum-ОбъёмУстан], Запрос2.[Sum-ОбъёмВыполнение] " & _
			" FROM (SELECT Round(Sum(Данные_16ГЛР_1.ОбъёмУстан)/1000,4) AS [Sum-ОбъёмУстан], " & _
			"Round(Sum(Данные_16ГЛР_1.ОбъёмВыполнение)/1000,4) AS [Sum-ОбъёмВыполнение], " & _
			"Сп_ВидыМероприятий_16.КодВидыМероприятий  " & _
			"FROM Сп_ВидыМероприятий_16 LEFT JOIN (SELECT Данные_16ГЛР.ОбъёмУстан, Данные_16ГЛР.ОбъёмВыполнение, Данные_16ГЛР.КодВидыМероприятий   " & _
			"FROM Данные_16ГЛР " & _
			" WHERE (((Данные_16ГЛР.КодСубъектаРФ)='" & mySub.Replace("'", "''") & "')))  AS Данные_16ГЛР_1 ON Сп_ВидыМероприятий_16.КодВидыМероприятий = Данные_16ГЛР_1.КодВидыМероприятий " & _
			" GROUP BY Сп_ВидыМероприятий_16.КодВидыМероприятий, " & _
			"Сп_ВидыМероприятий_16.Наименование, Сп_ВидыМероприятий_16.Выход  HAVING(((Сп_ВидыМероприятий_16.Выход) <> 0)) " & _
			" UNION select 0,0, '20400' from Сп_ВидыМероприятий_16 " & _
			" UNION select 0,0, '20000' from Сп_ВидыМероприятий_16 " & _
			" UNION select 0,0, '20305' from Сп_ВидыМероприятий_16 " & _
			" UNION select 0,0, '20205' from Сп_ВидыМероприятий_16 " & _
			" ORDER BY Сп_ВидыМероприятий_16.КодВидыМероприятий)  AS Запрос2 " & _
			" ORDER BY Запрос2.КодВидыМероприятий;"
			' The form 15 call passes 16 and 4 in place of 18 and 4.
			CFRXLOut(myWS, cmd_select, 18, 4)

		'Сохранение отчета с текущей датой
			'Объявляется переменная, которая будет содержать дату
			nameFolder = Year(Now) & "_" & Month(Now) & "_" & Microsoft.VisualBasic.DateAndTime.Day(Now)
			Svod = Directory.GetCurrentDirectory & "\Выходные_документы\" & nameFolder & "\16_RALROLIA_" & mySub & "_00_" & frmMain.cmbox_ПериодОтчета.Text & ".xls"
			' When the path exceeds 255 characters, nothing is saved, but the workbook is still
			' closed below and the filled report is discarded.
			If Len(Svod) > 255 Then
				MsgBox("Очень длинный путь установки программы!!! Отчёт на может быть сохранён!!!")
			Else
				' An existing report with the same subject and period is deleted first, so SaveAs
				' writes to a free name.
				If Dir(Svod) <> "" Then
					Kill(Svod)
				End If
				myWB.SaveAs(Filename:=Svod)
			End If

			myWB.close(False)
			myWS = Nothing
			myWB = Nothing
			xlApp.quit
			xlApp = Nothing

			Call KillKillEXCEL()
		'close view dialog and connection
			conn.Close()
			L_Выполнение_ПБ.Close()
		Catch ex As Exception
			conn.Close()
			L_Выполнение_ПБ.Close()
			MsgBox(ex.Message)
			Call KillKillEXCEL()
		End Try
	End Sub



	'Форма № 15/1-RALROLIA_сv. Свод к форме № 15-RALROLIA по субъекту
	Public Sub L_Форма_15_Свод(ByVal mySub As String)
		' Follows the same steps as form 16. It differs only in the sheet name, the column for the
		' name cell, the query, the output start row and the file prefix.
		Dim conn As OleDbConnection = New OleDbConnection
		conn.ConnectionString = String.Format(strConnBD, strBD)
		conn.Open()
		Try
			Dim cmd_select As String = ""
			Dim cmd As New OleDbCommand
			Dim nameSub As String = ""
			Dim path_source As String = System.IO.Directory.GetCurrentDirectory
			Dim path_shablon As String = path_source & "\Шаблоны\" & Shablon_GLR_sub
			Dim Svod As String
			Dim nameFolder As String
		'Проверка наличия шаблона
			If Dir(path_shablon) = "" Then
				MsgBox("В текущей директории не найден файл шаблона " & Shablon_GLR_sub)
				conn.Close()
				Exit Sub
			End If
		'"Процесс" проверки и создания папки "Выходные документы"
			L_СозданиеПапки()
		'Проверка если нет субъекта
			If mySub = "" Then
				MsgBox("Не указан субъект  для формирования отчёта!!!")
				conn.Close()
				Exit Sub
			End If
		'Создание Excel - объекта
			Dim xlApp As Object ' Объявляем переменную
			xlApp = CreateObject("Excel.Application")  ' Создаем объект Excel

			myWB = xlApp.Workbooks.Open(filename:=path_shablon)
			myWS = xlApp.ActiveWorkbook.Sheets("15-RALROLIA_суб")

			cmd_select = "SELECT Словарь_СубъектовРФ.НаименованиеСубъектаРФ FROM Словарь_СубъектовРФ " & _
			 " WHERE ((Словарь_СубъектовРФ.КодСубъектаРФ)=?);"
			cmd = New OleDbCommand(cmd_select, conn)
			cmd.Parameters.AddWithValue("@КодСубъектаРФ", mySub)
			rdr = cmd.ExecuteReader()
			Do While rdr.Read()
				nameSub = rdr.Item(0)
				Exit Do
			Loop
			rdr.Close()
			L_Выполнение_ПБ.Show()
			myWS.select
			myWS.cells(9, 3).value = nameSub
			myWS.cells(7, 2).value = frmMain.cmbox_ПериодОтчета.Text
			L_Выполнение_ПБ.LabelFile.Text = "Заполняется отчёт по субъекту " & vbCrLf & nameSub

		'Выгрузка свода в RALROLIA-15 по субъекту по видам мероприятий и всего
			cmd_select = "SELECT round(Sum(Данные_15ГЛР_1.ОбъёмУстан)/1000, 4) AS [Sum-ОбъёмУстан], " & _
				"round(Sum(Данные_15ГЛР_1.ОбъёмВыполнение)/1000, 4) AS [Sum-ОбъёмВыполнение] " & _
				" FROM Сп_ВидыМероприятий_15 LEFT JOIN (SELECT Данные_15ГЛР.ОбъёмУстан, Данные_15ГЛР.ОбъёмВыполнение, Данные_15ГЛР.КодВидыМероприятий " & _
				" FROM Данные_15ГЛР  WHERE (((Данные_15ГЛР.КодСубъектаРФ)='" & mySub.Replace("'", "''") & "'))) as Данные_15ГЛР_1 ON Сп_ВидыМероприятий_15.КодВидыМероприятий = Данные_15ГЛР_1.КодВидыМероприятий " & _
				" GROUP BY Сп_ВидыМероприятий_15.КодВидыМероприятий, Сп_ВидыМероприятий_15.Наименование, Сп_ВидыМероприятий_15.Выход " & _
				" HAVING(((Сп_ВидыМероприятий_15.Выход) <> 0)) " & _
				" ORDER BY Сп_ВидыМероприятий_15.КодВидыМероприятий;"
			CFRXLOut(myWS, cmd_select, 16, 4)

		'Сохранение отчета с текущей датой
			'Объявляется переменная, которая будет содержать дату
			nameFolder = Year(Now) & "_" & Month(Now) & "_" & Microsoft.VisualBasic.DateAndTime.Day(Now)
			' The name repeats the form 16 pattern with the prefix 15, so the two reports for one
			' subject and period do not overwrite each other.
			Svod = Directory.GetCurrentDirectory & "\Выходные_документы\" & nameFolder & "\15_RALROLIA_" & mySub & "_00_" & frmMain.cmbox_ПериодОтчета.Text & ".xls"
			If Len(Svod) > 255 Then
				MsgBox("Очень длинный путь установки программы!!! Отчёт на может быть сохранён!!!")
			Else
				If Dir(Svod) <> "" Then
					Kill(Svod)
				End If
				myWB.SaveAs(Filename:=Svod)
			End If

			myWB.close(False)
			myWS = Nothing
			myWB = Nothing
			xlApp.quit
			xlApp = Nothing

			Call KillKillEXCEL()
		'close view dialog and connection
			conn.Close()
			L_Выполнение_ПБ.Close()
		Catch ex As Exception
			conn.Close()
			L_Выполнение_ПБ.Close()
			MsgBox(ex.Message)
			Call KillKillEXCEL()
		End Try
	End Sub
#End Region

End Module
