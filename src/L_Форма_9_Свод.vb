' Builds the summary form 9 report as an Excel workbook from an OLE DB database and saves it under
' a dated output folder. The connection is opened first, and then the template is checked, the
' subject code is validated and Excel is started. A subject name and twenty rounded column sums
' are written into fixed template cells. Workbook and sheet are held in module-level variables
' myWB and myWS, shared with the CFRXLOut helper. Both the normal path and the Catch block close
' the connection and the progress form.
Partial Module L_Отчёты

    Public Sub L_Форма_9_Свод(ByVal mySub As String)

        Dim con As New OleDb.OleDbConnection
        Dim sqlstr As String
        Dim myString1, myFileName, nameFolder As String
        Dim myCurrentDir As String


        con.ConnectionString = String.Format(strConnBD, strBD)
        ' The Open call sits before the Try block, so a failed connection is not handled by the
        ' Catch below.
        con.Open()

        Try

            sqlstr = ""

            Dim J As Integer
            Dim xlsFName As String
            Dim myXL As Object


            J = 1
            Dim myCmd As New OleDb.OleDbCommand
            myString1 = ""
            myCurrentDir = System.IO.Directory.GetCurrentDirectory()

            ' The template is resolved against the process's current directory, not the
            ' executable's folder, so the working directory decides whether the file is found.
            xlsFName = myCurrentDir & "\Шаблоны\" & Shablon_GLR_sub
            If Dir(xlsFName) = "" Then
                MsgBox("В текущей директории не найден файл шаблона " & Shablon_GLR_sub)
                con.Close()
                Exit Sub

            End If
            Call L_СозданиеПапки()
            ' The empty subject check runs only after the template check and the folder call, so
            ' those steps still run for an empty code.
            If mySub = "" Then
                MsgBox("Не указан субъект  для формирования отчёта!!!")
                con.Close()
                Exit Sub

            End If
            myXL = CreateObject("Excel.Application")
            myWB = myXL.Workbooks.Open(filename:=xlsFName)

            With myXL.ActiveWorkbook
                ' Устанавливает рабочий лист шаблона.
                myWS = .Sheets("9-RALROLIA_суб")
            End With
            ' Only the first matching row is read; if the code matches nothing, the subject cell
            ' receives an empty string.
            sqlstr = "SELECT Словарь_СубъектовРФ.НаименованиеСубъектаРФ " & _
                "FROM Словарь_СубъектовРФ " & _
                " WHERE ((Словарь_СубъектовРФ.КодСубъектаРФ)=?);"

            myCmd = New OleDb.OleDbCommand(sqlstr, con)
            myCmd.Parameters.AddWithValue("?", mySub)
            rdr = myCmd.ExecuteReader
            Do While rdr.Read
                myString1 = rdr(0)
                Exit Do
            Loop

            rdr.Close()
            L_Выполнение_ПБ.Show()
            myWS.select()

            ' Row 10, column 8 takes the subject name, and row 8, column 6 takes the period text
            ' from the main form's combo box.
            myWS.cells(10, 8).value = myString1
            myWS.cells(8, 6).value = frmMain.cmbox_ПериодОтчета.Text
            L_Выполнение_ПБ.LabelFile.Text = "Заполняется отчёт по субъекту " & vbCrLf & myString1

            ' Each pass sums the rows whose usage-right code equals J, compared as text '1' to
            ' '4', and writes them to rows 18 to 21. Each sum is divided by 1000 and rounded to 4
            ' places, so a raw sum of 12345 is written as 12.345. The queries do not use mySub, so
            ' they cover every row of Данные_9ГЛР.
            For J = 1 To 4
                sqlstr = "SELECT round(Sum(Данные_9ГЛР.Древесина)/1000, 4) AS [Sum-Древесина], round(Sum(Данные_9ГЛР.ДревОст)/1000, 4) AS [Sum-ДревОст], " & _
                       "round(Sum(Данные_9ГЛР.Живица)/1000, 4) AS [Sum-Живица],  " & _
                       "round(Sum(Данные_9ГЛР.НедрРес)/1000, 4) AS [Sum-НедрРес], round(Sum(Данные_9ГЛР.ПищРес)/1000, 4) AS [Sum-ПищРес], " & _
                       "round(Sum(Данные_9ГЛР.Охота)/1000, 4) AS [Sum-Охота],  " & _
                       "round(Sum(Данные_9ГЛР.СелХоз)/1000, 4) AS [Sum-СелХоз], round(Sum(Данные_9ГЛР.Наука)/1000, 4) AS [Sum-Наука], " & _
                       "round(Sum(Данные_9ГЛР.Рекреац)/1000, 4) AS [Sum-Рекреац],  " & _
                       "round(Sum(Данные_9ГЛР.ЛеснПлант)/1000, 4) AS [Sum-ЛеснПлант], round(Sum(Данные_9ГЛР.ПлодЯгод)/1000, 4) AS [Sum-ПлодЯгод], " & _
                       "round(Sum(Данные_9ГЛР.Геолог)/1000, 4) AS [Sum-Геолог],  " & _
                       "round(Sum(Данные_9ГЛР.Водохран)/1000, 4) AS [Sum-Водохран], round(Sum(Данные_9ГЛР.ЛинОбъект)/1000, 4) AS [Sum-ЛинОбъект], " & _
                       "round(Sum(Данные_9ГЛР.ДревИные)/1000, 4) AS [Sum-ДревИные],  " & _
                       "round(Sum(Данные_9ГЛР.Религия)/1000, 4) AS [Sum-Религия], round(Sum(Данные_9ГЛР.Саженцы)/1000, 4) AS [Sum-Саженцы], " & _
                       "round(Sum(Данные_9ГЛР.ИныеВиды)/1000, 4) AS [Sum-ИныеВиды],  " & _
                       "round(Sum(Данные_9ГЛР.ИзыскательскиеРаботы)/1000, 4) AS [Sum-ИзыскательскиеРаботы] " & _
            " FROM Данные_9ГЛР  GROUP BY Данные_9ГЛР.КодВидПраваПользования " & _
            " HAVING (((Данные_9ГЛР.КодВидПраваПользования)='" & J & "'));"
                ' A code with no rows returns no group, so that template row keeps its original
                ' contents.
                CFRXLOut(myWS, sqlstr, 17 + J, 2)

            Next
            ' This query is the ungrouped grand total over all rows, written to row 17 above the
            ' per-code rows.
            sqlstr = "SELECT round(Sum(Данные_9ГЛР.Древесина)/1000, 4) AS [Sum-Древесина], round(Sum(Данные_9ГЛР.ДревОст)/1000, 4) AS [Sum-ДревОст], " & _
                       "round(Sum(Данные_9ГЛР.Живица)/1000, 4) AS [Sum-Живица],  " & _
                       "round(Sum(Данные_9ГЛР.НедрРес)/1000, 4) AS [Sum-НедрРес], round(Sum(Данные_9ГЛР.ПищРес)/1000, 4) AS [Sum-ПищРес], " & _
                       "round(Sum(Данные_9ГЛР.Охота)/1000, 4) AS [Sum-Охота],  " & _
                       "round(Sum(Данные_9ГЛР.СелХоз)/1000, 4) AS [Sum-СелХоз], round(Sum(Данные_9ГЛР.Наука)/1000, 4) AS [Sum-Наука], " & _
                       "round(Sum(Данные_9ГЛР.Рекреац)/1000, 4) AS [Sum-Рекреац],  " & _
                       "round(Sum(Данные_9ГЛР.ЛеснПлант)/1000, 4) AS [Sum-ЛеснПлант], round(Sum(Данные_9ГЛР.ПлодЯгод)/1000, 4) AS [Sum-ПлодЯгод], " & _
                       "round(Sum(Данные_9ГЛР.Геолог)/1000, 4) AS [Sum-Геолог],  " & _
                       "round(Sum(Данные_9ГЛР.Водохран)/1000, 4) AS [Sum-Водохран], round(Sum(Данные_9ГЛР.ЛинОбъект)/1000, 4) AS [Sum-ЛинОбъект], " & _
                       "round(Sum(Данные_9ГЛР.ДревИные)/1000, 4) AS [Sum-ДревИные],  " & _
                       "round(Sum(Данные_9ГЛР.Религия)/1000, 4) AS [Sum-Религия], round(Sum(Данные_9ГЛР.Саженцы)/1000, 4) AS [Sum-Саженцы], " & _
                       "round(Sum(Данные_9ГЛР.ИныеВиды)/1000, 4) AS [Sum-ИныеВиды],  " & _
                       "round(Sum(Данные_9ГЛР.ИзыскательскиеРаботы)/1000, 4) AS [Sum-ИзыскательскиеРаботы] " & _
            " FROM  Данные_9ГЛР "
                CFRXLOut(myWS, sqlstr, 17, 2)

            ' Month and day are not zero-padded, so a single-digit month gives a one-digit segment
            ' in the folder name.
            nameFolder = Year(Now) & "_" & Month(Now) & "_" & Microsoft.VisualBasic.DateAndTime.Day(Now)

            myFileName = System.IO.Directory.GetCurrentDirectory() & "\Выходные_документы\" & nameFolder & "\9_RALROLIA_" & mySub & "_00_" & frmMain.cmbox_ПериодОтчета.Text & ".xls"
            ' A path over 255 characters skips the save, but the workbook is still closed and
            ' Excel is shut down below.
            If Len(myFileName) > 255 Then
                MsgBox("Очень длинный путь установки программы!!! Отчёт на может быть сохранён!!!")
            Else
                ' Any earlier report with the same name is deleted first, so SaveAs never finds an
                ' existing file at that path.
                If Dir(myFileName) <> "" Then
                    Kill(myFileName)
                End If
                myWB.SaveAs(Filename:=myFileName)
            End If

            ' Closing with False discards further changes, because the save, if any, has already
            ' happened.
            myWB.close(False)
            myWS = Nothing
            myWB = Nothing

            myXL.quit()
            myXL = Nothing
            Call KillKillEXCEL()

            con.Close()

            L_Выполнение_ПБ.Close()


        Catch ex As System.Exception
            ' The cleanup repeats the normal path's release steps, so Excel and the progress form
            ' are not left open after a failure.
            con.Close()
            L_Выполнение_ПБ.Close()
            MsgBox(ex.Message)
            Call KillKillEXCEL()
        End Try

    End Sub

End Module
