' Builds form 4-RALROLIA Excel workbooks from an OLE DB database: a template is opened through
' Excel automation, header cells are filled, rows are inserted to fit the data, and a copy is
' saved. With "*" it makes one workbook for each district code found in Данные_4ГЛР for the
' subject; otherwise it makes one for the given code. For each workbook the detail rows are
' counted first so the sheet can be grown, then the ' ИТОГО' total row goes to row 18 and the
' remaining rows from row 19 through CFRXLOut. It shares rdr, myWB and myWS, which are declared
' outside this method, and reads the report period from frmMain's combo box. Excel is quit and
' KillKillEXCEL is called both on success and in the Catch block.
Imports System.Data.OleDb
Imports System.IO
Imports VB = Microsoft.VisualBasic

Partial Module L_Отчёты
    ''' <summary>
    ''' Fills form 4-RALROLIA for subject mySub, for one district code myLesn or for every district of
    ''' the subject when myLesn is "*". Each workbook is saved under Выходные_документы in a folder
    ''' named by today's date.
    ''' </summary>
    Public Sub L_Форма_4_лесн(mySub As String, myLesn As String)
        '   30.11.2020
        '-----------------------------------------------------------------
        Dim CnBD As New OleDbConnection
        Dim cmd2 As OleDbCommand
        Dim cmd3 As OleDbCommand
        Dim myShablon As String
        Dim strSQL As String
        Dim myExcelWork As Object

        ' mycount is the number of Данные_4ГЛР rows for one district, including its ' ИТОГО' row.
        ' It sets how many template rows are inserted.
        Dim mycount As Integer, myLesnich As String, myСубъект As String
        Dim myrs2 As OleDbDataReader
        Dim i2 As Integer
        Dim myDir As String

        ' установка соединения с БД
        CnBD.ConnectionString = String.Format(strConnBD, strBD)
        ' The connection opens before the Try, so each early Exit Sub below must close it itself.
        CnBD.Open()

        Try
            strSQL = ""
            cmd2 = New OleDbCommand
            cmd3 = New OleDbCommand
            mycount = 0
            myСубъект = ""
            myLesnich = ""
            ' The working directory is used, not the executable's folder, so the template path and
            ' output paths depend on where the program was started.
            myDir = System.IO.Directory.GetCurrentDirectory()
            myShablon = myDir + "\Шаблоны\" + Shablon_GLR_lesn

            ' Dir returns an empty string when the file is missing. The check runs before Excel is
            ' started, so there is no Excel instance to clean up on this exit.
            If Dir(myShablon) = "" Then MsgBox("В текущей директории не найден файл шаблона " & Shablon_GLR_lesn) : CnBD.Close() : Exit Sub
            L_СозданиеПапки()                               ' проверка наличия папок куда сохраняются данные

            ' Validation comes after the template check and folder creation but before
            ' CreateObject, so no Excel process is left behind when it fails.
            If mySub = "" Or myLesn = "" Then MsgBox("Не указан субъект или лесничество для формирования отчёта!!!") : CnBD.Close() : Exit Sub
            myExcelWork = CreateObject("Excel.Application") ' получаем ссылку на приложение

            If myLesn = "*" Then ' цикл по всем лесничествам
                ' Only the first matching row is read (Exit Do). If the code is unknown, myСубъект
                ' stays "" and the header gets a blank subject.
                strSQL = "SELECT Словарь_СубъектовРФ.НаименованиеСубъектаРФ FROM Словарь_СубъектовРФ " &
                         " WHERE ((Словарь_СубъектовРФ.КодСубъектаРФ)=?);"
                cmd2 = New OleDbCommand(strSQL, CnBD)
                cmd2.Parameters.AddWithValue("@sub", mySub)
                rdr = cmd2.ExecuteReader
                Do While rdr.Read()
                    myСубъект = rdr(0)
                    Exit Do
                Loop
                rdr.Close()

                L_Выполнение_ПБ.Show()
                '------------------------------------------------------------------------

                strSQL = "SELECT distinct Данные_4ГЛР.КодЛесничества, Словарь_Лесничеств.НаименованиеЛесничества " &
                         " FROM Данные_4ГЛР INNER JOIN Словарь_Лесничеств ON (Данные_4ГЛР.КодЛесничества = Словарь_Лесничеств.КодЛесничества) " &
                         "AND (Данные_4ГЛР.КодСубъектаРФ = Словарь_Лесничеств.КодСубъектаРФ) " &
                         " WHERE (((Данные_4ГЛР.КодСубъектаРФ)=?));"
                i2 = 0
                cmd2 = New OleDbCommand(strSQL, CnBD)
                cmd2.Parameters.AddWithValue("@sub", mySub)
                rdr = cmd2.ExecuteReader
                Do While rdr.Read()
                    i2 = i2 + 1
                Loop
                rdr.Close()

                ' The district query is executed again because the reader used for counting was
                ' already read to the end and closed.
                cmd2 = New OleDbCommand(strSQL, CnBD)
                cmd2.Parameters.AddWithValue("@sub", mySub)
                rdr = cmd2.ExecuteReader
                Do While rdr.Read()
                    ' The template is reopened for every district, so each workbook starts from
                    ' the template's original two-row layout before rows are inserted.
                    myWB = myExcelWork.Workbooks.Open(filename:=myShablon)

                    L_Выполнение_ПБ.LabelFile.Text = "Заполняется отчёт по лесничеству " & vbCrLf & rdr(1)
                    ' ActiveWorkbook is the workbook just opened, so the sheet comes from the
                    ' fresh template copy.
                    myWS = myExcelWork.ActiveWorkbook.Sheets("4-RALROLIA_лесничество")
                    myWS.select()                                           ' выбор активного листа

                    ' заполнение данными шапки листа
                    myWS.cells(10, 9).value = myСубъект                     ' 05 - наименование субъекта
                    myWS.cells(12, 9).value = rdr(1)                        ' 06 - наименование учетного лесничества
                    myWS.cells(8, 7).value = frmMain.cmbox_ПериодОтчета.Text           ' 03 - Дата формирования отчёта
                    '------------------------------------------------------------------------------------------
                    strSQL = "SELECT Данные_4ГЛР.НаименованиеУчЛесничества, Данные_4ГЛР.РеквизитМатНомер, " &
                             "Данные_4ГЛР.РеквизитМатДата, Данные_4ГЛР.РеквизитКоНомер, Данные_4ГЛР.РеквизитКоДата, " &
                             "Данные_4ГЛР.Площадь, Данные_4ГЛР.КолКвартал, Данные_4ГЛР.КолВыдел, Данные_4ГЛР.ПлощадьКроме " &
                             " FROM Данные_4ГЛР " &
                             " WHERE (((Данные_4ГЛР.КодСубъектаРФ)=?) AND ((Данные_4ГЛР.КодЛесничества)=?)) " &
                             "ORDER BY Данные_4ГЛР.НаименованиеУчЛесничества;"
                    mycount = 0
                    cmd3 = New OleDbCommand(strSQL, CnBD)
                    cmd3.Parameters.AddWithValue("@sub", mySub)
                    ' rdr(0) is the district code of the current outer row. The outer reader stays
                    ' open while the inner queries run on the same connection.
                    cmd3.Parameters.AddWithValue("@lesn", rdr(0))
                    myrs2 = cmd3.ExecuteReader
                    Do While myrs2.Read()
                        mycount = mycount + 1
                    Loop
                    myrs2.Close()

                    ' The template holds two data rows, 18 for the total and 19 for details. For
                    ' mycount = 5, three rows are inserted at row 19, giving rows 18–22: one total
                    ' row plus four detail rows. With mycount of 0, 1 or 2, nothing is inserted.
                    If mycount > 2 Then
                        For i3 As Integer = 0 To mycount - 3
                            myWS.cells(19, 1).EntireRow.Insert(CopyOrigin:=1)
                        Next
                    End If
                    '-----------------------------------------------------------------------------------------
                    myWS.cells(18, 1).value = myСубъект                     ' 05 - наименование субъекта
                    myWS.cells(18, 2).value = rdr(1)                        ' 07 - Лесничество
                    ' Selects only the total row, whose name is ' ИТОГО' with a leading space, and
                    ' blanks the name column. Quotes are doubled so the codes stay valid inside
                    ' the SQL string literals.
                    strSQL = "SELECT '' as НаименованиеУчЛесничества, Данные_4ГЛР.РеквизитМатНомер, " &
                             "Данные_4ГЛР.РеквизитМатДата, Данные_4ГЛР.РеквизитКоНомер, Данные_4ГЛР.РеквизитКоДата, " &
                             "Данные_4ГЛР.Площадь, Данные_4ГЛР.КолКвартал, Данные_4ГЛР.КолВыдел, Данные_4ГЛР.ПлощадьКроме " &
                             " FROM Данные_4ГЛР " &
                             " WHERE (((Данные_4ГЛР.КодСубъектаРФ)='" & Replace(mySub, "'", "''") &
                                        "') AND ((Данные_4ГЛР.КодЛесничества)='" & Replace(CStr(rdr(0)), "'", "''") &
                                        "') and (Данные_4ГЛР.НаименованиеУчЛесничества=' ИТОГО'));"
                    ' Writes the total at row 18 from column 3, after columns 1 and 2 were set to
                    ' the subject and district names above.
                    CFRXLOut(myWS, strSQL, 18, 3)

                    ' Detail rows exclude ' ИТОГО' and replace the requisite and ПлощадьКроме
                    ' columns with 'x'. The ORDER BY matches the counting query, so the count
                    ' equals the number of rows written.
                    strSQL = "SELECT Данные_4ГЛР.НаименованиеУчЛесничества, 'x' as РеквизитМатНомер, " &
                             "'x' as РеквизитМатДата, 'x' as РеквизитКоНомер, 'x' as РеквизитКоДата, " &
                             "Данные_4ГЛР.Площадь, Данные_4ГЛР.КолКвартал, Данные_4ГЛР.КолВыдел, 'x' as ПлощадьКроме " &
                             " FROM Данные_4ГЛР " &
                             " WHERE (((Данные_4ГЛР.КодСубъектаРФ)='" & Replace(mySub, "'", "''") &
                                 "') AND ((Данные_4ГЛР.КодЛесничества)='" & Replace(CStr(rdr(0)), "'", "''") &
                                        "') and (Данные_4ГЛР.НаименованиеУчЛесничества<>' ИТОГО')) " &
                        "ORDER BY Данные_4ГЛР.НаименованиеУчЛесничества;"
                    ' Detail output starts at row 19, the first inserted row, so it fills exactly
                    ' the mycount − 1 rows below the total.
                    CFRXLOut(myWS, strSQL, 19, 3)
                    ' конец заполнения отчёта
                    '---------------------------------------------------------------------------------------------------
                    ' сохранение данных
                    Dim n_file = Year(Now) & "_" & Month(Now) & "_" & Microsoft.VisualBasic.DateAndTime.Day(Now)
                    ' The date folder name uses Year, Month and Day with no zero padding. It must
                    ' match the folder used in the final message and the one L_СозданиеПапки
                    ' prepares.
                    Dim myFile = System.IO.Directory.GetCurrentDirectory & "\Выходные_документы\" & n_file & "\4_RALROLIA_" & mySub &
                        "_" & rdr(0) & "_" & frmMain.cmbox_ПериодОтчета.Text & ".xls"
                    ' When the path is over 255 characters, the save is skipped, but the workbook
                    ' is still closed and the loop moves on to the next district.
                    If Len(myFile) > 255 Then
                        MsgBox("Очень длинный путь установки программы!!! Отчёт не может быть сохранён!!!")
                    Else
                        ' Any existing file of the same name is deleted first, so SaveAs does not
                        ' run into an existing file.
                        If Dir(myFile) <> "" Then Kill(myFile)
                        myWB.SaveAs(Filename:=myFile)
                    End If
                    ' Closes without saving, because the copy was already written by SaveAs or
                    ' intentionally not saved.
                    myWB.close(False)
                    myWS = Nothing
                    myWB = Nothing

                Loop

                ' The progress form is closed only after every district has been processed.
                L_Выполнение_ПБ.Close()
            Else                    ' выполнение отчёта по конкретному лесничеству
                ' Single-district branch: the steps are the same as one loop pass, but the names
                ' come from the dictionary tables instead of Данные_4ГЛР.
                myWB = myExcelWork.Workbooks.Open(filename:=myShablon)

                myWS = myExcelWork.ActiveWorkbook.Sheets("4-RALROLIA_лесничество")
                myWS.select()                                           ' выбор активного листа

                ' The join returns both the subject and district names in one row. If no pair
                ' matches, both stay "" and blank headers are written.
                strSQL = "SELECT Словарь_СубъектовРФ.НаименованиеСубъектаРФ, Словарь_Лесничеств.НаименованиеЛесничества " &
                         " FROM Словарь_СубъектовРФ INNER JOIN Словарь_Лесничеств ON Словарь_СубъектовРФ.КодСубъектаРФ = Словарь_Лесничеств.КодСубъектаРФ " &
                         " WHERE (((Словарь_СубъектовРФ.КодСубъектаРФ)=?) AND ((Словарь_Лесничеств.КодЛесничества)=?));"
                cmd2 = New OleDbCommand(strSQL, CnBD)
                cmd2.Parameters.AddWithValue("@sub", mySub)
                cmd2.Parameters.AddWithValue("@lesn", myLesn)
                rdr = cmd2.ExecuteReader

                Do While rdr.Read()
                    myСубъект = rdr(0)
                    myLesnich = rdr(1)
                    Exit Do
                Loop
                L_Выполнение_ПБ.Show()
                rdr.Close()
                ' заполнение данными шапки листа
                myWS.cells(10, 9).value = myСубъект                     ' 05 - наименование субъекта
                myWS.cells(12, 9).value = myLesnich                     ' 06 - наименование учетного лесничества
                myWS.cells(8, 7).value = frmMain.cmbox_ПериодОтчета.Text           ' 03 - Дата формирования отчёта
                ' Row 18 columns 1–2 get the names before any rows are inserted at 19, so these
                ' cells do not move.
                myWS.cells(18, 1).value = myСубъект                     ' 05 - наименование субъекта
                myWS.cells(18, 2).value = myLesnich                     ' 07 - Лесничество
                L_Выполнение_ПБ.LabelFile.Text = "Заполняется отчёт по лесничеству " + vbCrLf + myLesnich

                strSQL = "SELECT ПериодОтчета.ДатаОтчета FROM ПериодОтчета;"
                cmd2 = New OleDbCommand(strSQL, CnBD)
                rdr = cmd2.ExecuteReader
                rdr.Close()

                myWS = myExcelWork.ActiveWorkbook.Sheets("4-RALROLIA_лесничество")
                myWS.select()                                        ' выбор активного листа

                strSQL = "SELECT Данные_4ГЛР.НаименованиеУчЛесничества, Данные_4ГЛР.РеквизитМатНомер, " &
                         "Данные_4ГЛР.РеквизитМатДата, Данные_4ГЛР.РеквизитКоНомер, Данные_4ГЛР.РеквизитКоДата, " &
                         "Данные_4ГЛР.Площадь, Данные_4ГЛР.КолКвартал, Данные_4ГЛР.КолВыдел, Данные_4ГЛР.ПлощадьКроме " &
                         " FROM Данные_4ГЛР " &
                         " WHERE (((Данные_4ГЛР.КодСубъектаРФ)=?) AND ((Данные_4ГЛР.КодЛесничества)=?))" &
                        " ORDER BY Данные_4ГЛР.НаименованиеУчЛесничества;"
                ' Counts the rows for the given district so the sheet can be grown the same way as
                ' in the loop branch.
                mycount = 0
                cmd3 = New OleDbCommand(strSQL, CnBD)
                cmd3.Parameters.AddWithValue("@sub", mySub)
                cmd3.Parameters.AddWithValue("@lesn", myLesn)
                myrs2 = cmd3.ExecuteReader
                Do While myrs2.Read()
                    mycount = mycount + 1
                Loop
                myrs2.Close()

                ' Same growth rule: mycount − 2 rows are inserted at row 19 so the total row and
                ' every detail row fit.
                If mycount > 2 Then
                    For i3 As Integer = 0 To mycount - 3
                        myWS.cells(19, 1).EntireRow.Insert(CopyOrigin:=1)
                    Next
                End If

                '-----------------------------------------------------------------------------------------
                strSQL = "SELECT '' as НаименованиеУчЛесничества, Данные_4ГЛР.РеквизитМатНомер, " &
                         "Данные_4ГЛР.РеквизитМатДата, Данные_4ГЛР.РеквизитКоНомер, Данные_4ГЛР.РеквизитКоДата, " &
                         "Данные_4ГЛР.Площадь, Данные_4ГЛР.КолКвартал, Данные_4ГЛР.КолВыдел, Данные_4ГЛР.ПлощадьКроме " &
                         " FROM Данные_4ГЛР " &
                         " WHERE (((Данные_4ГЛР.КодСубъектаРФ)='" & Replace(mySub, "'", "''") &
                                        "') AND ((Данные_4ГЛР.КодЛесничества)='" & Replace(myLesn, "'", "''") &
                                        "') and (Данные_4ГЛР.НаименованиеУчЛесничества=' ИТОГО'));"
                ' Total row at 18, column 3, matching the loop branch.
                CFRXLOut(myWS, strSQL, 18, 3)

                strSQL = "SELECT Данные_4ГЛР.НаименованиеУчЛесничества, 'x' as РеквизитМатНомер, " &
                         "'x' as РеквизитМатДата, 'x' as РеквизитКоНомер, 'x' as РеквизитКоДата, " &
                         "Данные_4ГЛР.Площадь, Данные_4ГЛР.КолКвартал, Данные_4ГЛР.КолВыдел, 'x' as ПлощадьКроме " &
                         " FROM Данные_4ГЛР " &
                         " WHERE (((Данные_4ГЛР.КодСубъектаРФ)='" & Replace(mySub, "'", "''") &
                                "') AND ((Данные_4ГЛР.КодЛесничества)='" & Replace(myLesn, "'", "''") &
                                       "') and (Данные_4ГЛР.НаименованиеУчЛесничества<>' ИТОГО')) " &
                         "ORDER BY Данные_4ГЛР.НаименованиеУчЛесничества;"
                ' Detail rows from row 19, in the same order as the counting query.
                CFRXLOut(myWS, strSQL, 19, 3)

                ' конец заполнения отчёта
                '-----------------------------------------------------------------------------------------------------
                ' сохранение данных
                Dim n_file = Year(Now) & "_" & Month(Now) & "_" & Microsoft.VisualBasic.DateAndTime.Day(Now)
                ' The file name is built from the subject code, the district code as entered, and
                ' the period text, under the same date folder.
                Dim myFile = System.IO.Directory.GetCurrentDirectory & "\Выходные_документы\" & n_file & "\4_RALROLIA_" & mySub & "_" & myLesn & "_" & frmMain.cmbox_ПериодОтчета.Text & ".xls"
                If Dir(myFile) <> "" Then Kill(myFile)
                ' SaveAs runs after the old file is removed, so the name is free.
                myWB.SaveAs(Filename:=myFile)

                ' The workbook was just saved, so closing it needs no save decision.
                myWB.close()

                myWS = Nothing
                myWB = Nothing
                L_Выполнение_ПБ.Close()
            End If

            ' Excel is quit before KillKillEXCEL is called, so that helper runs only after the
            ' automation instance has been released.
            myExcelWork.quit()                 ' закрываем приложение Excel
            myExcelWork = Nothing
            KillKillEXCEL()

            ' закрытие общения с БД
            CnBD.Close()
            ' The folder path is rebuilt with the same unpadded date format as n_file, so it names
            ' the folder the files went to.
            MsgBox("Файлы сохранены в папку " & System.IO.Directory.GetCurrentDirectory & "\Выходные_документы\" & Year(Now) & "_" & Month(Now) & "_" & Microsoft.VisualBasic.DateAndTime.Day(Now))

        Catch ex As Exception
            ' On any exception, the connection and progress form are closed and the message is
            ' shown. KillKillEXCEL runs without Excel being quit first, so it is the only Excel
            ' cleanup on this path.
            CnBD.Close()
            L_Выполнение_ПБ.Close()
            MsgBox(ex.Message)
            KillKillEXCEL()
        End Try
    End Sub

End Module
