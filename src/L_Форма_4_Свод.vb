' Builds a per-subject summary report in Excel from an OleDb database. It opens a template
' workbook and fills the header with the subject name and the reporting period. It then inserts
' one row per forestry record and writes each forestry's ' ИТОГО' row followed by its sub-rows. It
' ends with a subject-wide total and saves a copy into a dated output folder. It shares the rdr,
' myWB and myWS variables with other code. Row counts must be taken before each write so that the
' rows are inserted and iRow advances to the right place.
Partial Module L_Отчёты
    Public Sub L_Форма_4_Свод(ByVal mySub As String)

        Dim conn As New OleDb.OleDbConnection
        conn.ConnectionString = String.Format(strConnBD, strBD)
        conn.Open()

        Try
            Dim strSQL As String = ""
            ' This starting value is never used, because iRow is set to 18 before the first write.
            Dim iRow As Integer = 14
            Dim i As Integer = 1
            Dim cmd As New OleDb.OleDbCommand

            Dim nameSub As String = "", pathOUT As String, pathWB As String
            pathOUT = System.IO.Directory.GetCurrentDirectory()

            pathWB = pathOUT & "\Шаблоны\" & Shablon_GLR_sub
            ' The template check comes before Excel is started. The connection is closed by hand
            ' on each early exit, because the Try has no Finally.
            If Dir(pathWB) = "" Then
                MsgBox("В текущей директории не найден файл шаблона " & Shablon_GLR_sub)
                conn.Close()
                Exit Sub
            End If

            L_СозданиеПапки()

            If mySub = "" Then
                MsgBox("Не указан субъект  для формирования отчёта!!!")
                conn.Close()
                Exit Sub
            End If

            ' Single quotes are doubled so that the subject code can sit inside the quoted SQL
            ' literals below. The unescaped mySub is still used in the file name.
            Dim subSQL As String = mySub.Replace("'", "''")

            Dim myExcelApp As Object, sfile As String, dirname As String
            myExcelApp = CreateObject("Excel.Application")

            myWB = myExcelApp.Workbooks.Open(filename:=pathWB)
            myWS = myExcelApp.ActiveWorkbook.Sheets("4-RALROLIA_суб")

            'заполняется шапка
            strSQL = "SELECT Словарь_СубъектовРФ.НаименованиеСубъектаРФ " & _
            "FROM Словарь_СубъектовРФ  WHERE ((Словарь_СубъектовРФ.КодСубъектаРФ)='" & _
            subSQL & "');"
            cmd = New OleDb.OleDbCommand(strSQL, conn)
            rdr = cmd.ExecuteReader
            ' Only the first matching name is taken. If the code has no dictionary entry, nameSub
            ' stays empty and the header cell is left blank.
            Do While rdr.Read()
                nameSub = rdr.Item(0)
                Exit Do
            Loop
            rdr.Close()

            L_Выполнение_ПБ.Show()
            myWS.select
            myWS.cells(10, 9).value = nameSub
            myWS.cells(8, 7).value = frmMain.cmbox_ПериодОтчета.Text

            L_Выполнение_ПБ.LabelFile.Text = "Заполняется отчёт по субъекту " & vbCrLf & _
                nameSub

            'вставка строк для вставки лесничеств
            strSQL = "SELECT Данные_4ГЛР.КодСубъектаРФ, Данные_4ГЛР.КодЛесничества, Данные_4ГЛР.НаименованиеУчЛесничества " & _
                " FROM Данные_4ГЛР  " & _
                "WHERE (((Данные_4ГЛР.КодСубъектаРФ)='" & subSQL & "')) " & _
                "order by Данные_4ГЛР.КодЛесничества;"

            ' Every record of the subject is counted here, both the ' ИТОГО' rows and the
            ' sub-rows. That count decides how many sheet rows to make room for.
            Dim LcountLesn As Integer = 0
            cmd = New OleDb.OleDbCommand(strSQL, conn)
            rdr = cmd.ExecuteReader
            Do While rdr.Read()
                LcountLesn += 1
            Loop
            rdr.Close()

            ' Blank rows are inserted at row 19 so that content lower down in the template is
            ' pushed below the data. For example, 5 records give 4 inserted rows, which together
            ' with row 18 make 5 rows.
            If LcountLesn > 1 Then
                For i = 0 To LcountLesn - 2
                    myWS.cells(19, 1).EntireRow.Insert(CopyOrigin:=1)
                Next
            End If

            myWS.cells(18, 1).value = nameSub
            myWS.cells(18, 1).Font.Bold = True

            iRow = 18
            strSQL = "SELECT distinct Данные_4ГЛР.КодСубъектаРФ, Данные_4ГЛР.КодЛесничества " & _
                " FROM Данные_4ГЛР  " & _
                "WHERE (((Данные_4ГЛР.КодСубъектаРФ)='" & subSQL & "')) " & _
                "order by Данные_4ГЛР.КодЛесничества;"


            cmd = New OleDb.OleDbCommand(strSQL, conn)
            rdr = cmd.ExecuteReader
            ' Each distinct forestry is handled in turn. Its ' ИТОГО' row, matched with a leading
            ' space in the literal, is written at iRow from column 2. Its other rows are written
            ' on the next row from column 3. Areas are divided by 1000 and rounded to 4 decimals.
            Do While rdr.Read()
                strSQL = "SELECT  Словарь_Лесничеств.НаименованиеЛесничества, '' as НаименованиеУчЛесничества," & _
                    " Данные_4ГЛР.РеквизитМатНомер, Данные_4ГЛР.РеквизитМатДата, Данные_4ГЛР.РеквизитКоНомер, " & _
                    "Данные_4ГЛР.РеквизитКоДата, round(Данные_4ГЛР.Площадь/1000, 4) as площадь, Данные_4ГЛР.КолКвартал, " & _
                    "Данные_4ГЛР.КолВыдел, round(Данные_4ГЛР.ПлощадьКроме /1000, 4) as площКроме " & _
                    " FROM Данные_4ГЛР INNER JOIN Словарь_Лесничеств ON " & _
                    "(Данные_4ГЛР.КодЛесничества = Словарь_Лесничеств.КодЛесничества) AND" & _
                    " (Данные_4ГЛР.КодСубъектаРФ = Словарь_Лесничеств.КодСубъектаРФ) " & _
                    " WHERE (((Данные_4ГЛР.КодСубъектаРФ)='" & subSQL & "') AND ((Данные_4ГЛР.КодЛесничества)='" & _
                    rdr(1) & "') and (Данные_4ГЛР.НаименованиеУчЛесничества=' ИТОГО'));"

                ' The first forestry's total shares row 18 with the subject name, which was
                ' written in column 1.
                CFRXLOut(myWS, strSQL, iRow, 2)

                myWS.cells(iRow, 2).Font.Bold = True

                iRow = iRow + 1
                strSQL = "SELECT Данные_4ГЛР.НаименованиеУчЛесничества, 'x' as РеквизитМатНомер, " & _
                "'x' as РеквизитМатДата, 'x' as РеквизитКоНомер, " & _
                "'x' as РеквизитКоДата, round(Данные_4ГЛР.Площадь/1000, 4) as площадь, Данные_4ГЛР.КолКвартал, " & _
                "Данные_4ГЛР.КолВыдел, 'x' as ПлощадьКроме " & _
                " FROM Данные_4ГЛР  " & _
                "WHERE (((Данные_4ГЛР.КодСубъектаРФ)='" & subSQL & "') AND " & _
                "((Данные_4ГЛР.КодЛесничества)='" & rdr(1) & "') " & _
                "and (Данные_4ГЛР.НаименованиеУчЛесничества<>' ИТОГО')) " & _
                "ORDER BY Данные_4ГЛР.НаименованиеУчЛесничества;"

                CFRXLOut(myWS, strSQL, iRow, 3)

                ' The sub-row query is run again only to count its rows so that iRow can move past
                ' them. For example, if iRow is 18, the total goes on 18, three sub-rows fill 19
                ' to 21, and the next forestry starts at 22.
                Dim rdr2 As OleDb.OleDbDataReader
                cmd = New OleDb.OleDbCommand(strSQL, conn)
                rdr2 = cmd.ExecuteReader
                LcountLesn = 0
                Do While rdr2.Read()
                    LcountLesn += 1
                Loop
                rdr2.Close()

                ' A second reader, rdr2, is needed because the outer reader is still open on the
                ' same connection.
                iRow = iRow + LcountLesn
            Loop
            rdr.Close()

            ' The subject total sums only the ' ИТОГО' rows, so sub-rows are not counted twice. It
            ' is written at iRow from column 1, right after the last sub-row.
            strSQL = "SELECT 'Всего по субъекту' as Субъект, '' as НаименованиеЛесничества, " & _
                    "'' as НаименованиеУчЛесничества, 'x' as РеквизитМатНомер, " & _
                    "'x' as  РеквизитМатДата, 'x' as  РеквизитКоНомер, 'x' as " & _
                    " РеквизитКоДата, round(sum(Данные_4ГЛР.Площадь)/1000, 4) as площадь, " & _
                    "sum(Данные_4ГЛР.КолКвартал) as квартал , sum(Данные_4ГЛР.КолВыдел) " & _
                    " as выдел, round(sum(Данные_4ГЛР.ПлощадьКроме) /1000, 4) as площКроме " & _
                     " FROM Данные_4ГЛР INNER JOIN Словарь_Лесничеств " & _
                     "ON (Данные_4ГЛР.КодЛесничества = Словарь_Лесничеств.КодЛесничества) AND" & _
                    " (Данные_4ГЛР.КодСубъектаРФ = Словарь_Лесничеств.КодСубъектаРФ) " & _
                    " WHERE (((Данные_4ГЛР.КодСубъектаРФ)='" & subSQL & "') AND " & _
                        " (Данные_4ГЛР.НаименованиеУчЛесничества=' ИТОГО'));"

            CFRXLOut(myWS, strSQL, iRow, 1)

            myWS.cells(iRow, 1).Font.Bold = True

            ' The folder name is built from the year, month and day with no zero padding.
            dirname = Year(Now()) & "_" & Month(Now()) & "_" & Microsoft.VisualBasic.DateAndTime.Day(Now())

            sfile = System.IO.Directory.GetCurrentDirectory() & "\Выходные_документы\" & _
                            dirname & "\4_RALROLIA_" & mySub & "_00_" & frmMain.cmbox_ПериодОтчета.Text & ".xls"
            ' Paths longer than 255 characters are not saved. The workbook is still closed and
            ' Excel quits below.
            If Len(sfile) > 255 Then
                MsgBox("Очень длинный путь установки программы!!! Отчёт на может быть сохранён!!!")
            Else
                ' Any existing file with the same name is deleted first, so that SaveAs writes to
                ' a free path.
                If Dir(sfile) <> "" Then
                    Kill(sfile)
                End If
                myWB.SaveAs(Filename:=sfile)
            End If
            ' Passing False closes the workbook without saving changes into the template.
            myWB.close(False)
            myWS = Nothing
            myWB = Nothing
            myExcelApp.quit()
            myExcelApp = Nothing

            KillKillEXCEL()
            conn.Close()
            L_Выполнение_ПБ.Close()

        Catch ex As Exception
            ' On any error, the connection and the progress form are closed and the message is
            ' shown before KillKillEXCEL is called.
            conn.Close()
            L_Выполнение_ПБ.Close()

            MsgBox(ex.Message)
            KillKillEXCEL()
        End Try

    End Sub
End Module
