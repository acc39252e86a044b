' Builds the forestry-district report sheets of form 9 by filling copies of an Excel template with
' sums from the Данные_9ГЛР table, read over an OleDb connection. The sheet gets a subject name
' and a district name looked up by code, the period text from the main form, four rows of sums
' (one per right-of-use code) and a total row. With a district code of "*" it writes one workbook
' per district that has data for the subject; otherwise it writes one workbook for the given
' district. Files go into a per-day folder under Выходные_документы in the current directory, and
' Excel is then shut down through L_program.KillKillEXCEL.
Partial Module L_Отчёты
    ''' <summary>
    ''' mySub is a subject code and myLesn a district code, or "*" for every district of that
    ''' subject that appears in Данные_9ГЛР.
    ''' </summary>
    Sub L_Форма_9_лесн(ByVal mySub As String, ByVal myLesn As String)

        Dim cnBD As New OleDb.OleDbConnection

        ' String.Format puts strBD into the placeholder of strConnBD to form the connection
        ' string.
        cnBD.ConnectionString = String.Format(strConnBD, strBD)
        ' Open runs before the Try, so a failure here goes straight to the caller without the
        ' Catch cleanup.
        cnBD.Open()
        Try

            Dim rr As Integer
            Dim myCmd As New OleDb.OleDbCommand
            Dim mySubName, myLesnName, myPath, myShablon As String
            Dim mySQLStr As String = ""
            Dim oExcel As Object
            Dim countLesn As Integer

            rr = 1
            mySubName = "" : myLesnName = ""
            ' The template, the output folder and the final message all use the process working
            ' directory, not the program folder, so changing the working directory moves all
            ' three.
            myPath = System.IO.Directory.GetCurrentDirectory
            myShablon = myPath & "\Шаблоны\" & Shablon_GLR_lesn
            ' Dir returns an empty string when the file is not found.
            If Dir(myShablon) = "" Then  'если в текущей папке нету шаблона
                MsgBox("В текущей директории не найден файл шаблона " & Shablon_GLR_lesn)
                cnBD.Close()
                Exit Sub
            End If
            ' This runs before the arguments are checked, so it happens even when the report is
            ' then refused.
            L_СозданиеПапки()  '# СОЗДАНИЕ ПАПКИ, если её не существует
            ' The check comes before CreateObject, so leaving here starts no Excel instance.
            If mySub = "" Or myLesn = "" Then
                MsgBox("Не указан субъект или лесничество для формирования отчёта!!!")
                cnBD.Close()
                Exit Sub
            Else


                ' Excel is late-bound through Object, so member names such as Workbooks, cells or
                ' SaveAs are only resolved at run time.
                oExcel = CreateObject("Excel.Application") ' Открываем приложение Excel.
                If myLesn = "*" Then
                    mySQLStr = "SELECT Словарь_СубъектовРФ.НаименованиеСубъектаРФ " &
                    "FROM Словарь_СубъектовРФ " &
                    " WHERE ((Словарь_СубъектовРФ.КодСубъектаРФ)=?);"
                    myCmd = New OleDb.OleDbCommand(mySQLStr, cnBD)
                    myCmd.Parameters.AddWithValue("?", mySub)
                    ' rdr, myWB and myWS are not declared in this method and are reused by every
                    ' step below.
                    rdr = myCmd.ExecuteReader
                    ' Only the first row is read; if the subject code is not found, mySubName
                    ' stays "" and the header cell is left blank.
                    Do While rdr.Read
                        mySubName = rdr(0)
                        Exit Do
                    Loop
                    rdr.Close()
                    L_Выполнение_ПБ.Show()
                    ' DISTINCT over the join on both codes yields each district once, even when it
                    ' has many data rows, and drops districts missing from Словарь_Лесничеств.
                    mySQLStr = "SELECT DISTINCT Данные_9ГЛР.КодЛесничества, Словарь_Лесничеств.НаименованиеЛесничества  " &
                                "FROM Данные_9ГЛР INNER JOIN Словарь_Лесничеств ON (Данные_9ГЛР.КодЛесничества = Словарь_Лесничеств.КодЛесничества) AND (Данные_9ГЛР.КодСубъектаРФ = Словарь_Лесничеств.КодСубъектаРФ) " &
                                " WHERE (((Данные_9ГЛР.КодСубъектаРФ)=?));"
                    'множество лесничеств в субъекте
                    'выясняем количество лесничеств у выбранного субъекта
                    countLesn = 0
                    myCmd = New OleDb.OleDbCommand(mySQLStr, cnBD)
                    myCmd.Parameters.AddWithValue("?", mySub)
                    rdr = myCmd.ExecuteReader
                    Do While rdr.Read
                        countLesn = countLesn + 1
                    Loop
                    rdr.Close()
                    ' The same query is run again because the earlier reader was read to the end
                    ' and an OleDb reader only moves forward.
                    myCmd = New OleDb.OleDbCommand(mySQLStr, cnBD)
                    myCmd.Parameters.AddWithValue("?", mySub)
                    rdr = myCmd.ExecuteReader
                    While rdr.Read 'перебираем строки, каждая строка - отд лесничество
                        ' Each district opens a fresh copy of the template, so no values from the
                        ' previous district remain; SaveAs to a new path leaves the template file
                        ' itself unchanged.
                        myWB = oExcel.Workbooks.Open(filename:=myShablon) ' Открываем файл шаблона
                        myWS = oExcel.ActiveWorkbook.Sheets("9-RALROLIA_лесничество")  'задаём имя рабочего листа шаблона
                        myWS.select()
                        'заполняем шаблон документами 9-RALROLIA_лесничество
                        ' Subject name goes to row 10 and district name to row 12, both in column
                        ' 8. The period text goes to row 8, column 6.
                        myWS.cells(10, 8).value = mySubName
                        myWS.cells(12, 8).value = rdr(1) 'название лесничества 
                        myWS.cells(8, 6).value = frmMain.cmbox_ПериодОтчета.Text
                        rr = 1
                        ' rr is both the КодВидПраваПользования value in the filter and the row
                        ' offset: rr = 1 writes to row 18 and rr = 4 to row 21.
                        For rr = 1 To 4
                            ' The 19 Sum columns appear in the same order in all four query
                            ' strings of this method, so adding or reordering a column means
                            ' changing every copy.
                            mySQLStr = "SELECT Sum(Данные_9ГЛР.Древесина) AS [Sum-Древесина], " &
                                    "Sum(Данные_9ГЛР.ДревОст) AS [Sum-ДревОст], " &
                                    "Sum(Данные_9ГЛР.Живица) AS [Sum-Живица], " &
                                    "Sum(Данные_9ГЛР.НедрРес) AS [Sum-НедрРес], " &
                                    "Sum(Данные_9ГЛР.ПищРес) AS [Sum-ПищРес], " &
                                    "Sum(Данные_9ГЛР.Охота) AS [Sum-Охота], " &
                                    "Sum(Данные_9ГЛР.СелХоз) AS [Sum-СелХоз], " &
                                    "Sum(Данные_9ГЛР.Наука) AS [Sum-Наука], " &
                                    "Sum(Данные_9ГЛР.Рекреац) AS [Sum-Рекреац], " &
                                    "Sum(Данные_9ГЛР.ЛеснПлант) AS [Sum-ЛеснПлант], " &
                                    "Sum(Данные_9ГЛР.ПлодЯгод) AS [Sum-ПлодЯгод], " &
                                    "Sum(Данные_9ГЛР.Геолог) AS [Sum-Геолог], " &
                                    "Sum(Данные_9ГЛР.Водохран) AS [Sum-Водохран], " &
                                    "Sum(Данные_9ГЛР.ЛинОбъект) AS [Sum-ЛинОбъект], " &
                                    "Sum(Данные_9ГЛР.ДревИные) AS [Sum-ДревИные], " &
                                    "Sum(Данные_9ГЛР.Религия) AS [Sum-Религия], " &
                                    "Sum(Данные_9ГЛР.Саженцы) AS [Sum-Саженцы], " &
                                    "Sum(Данные_9ГЛР.ИныеВиды) AS [Sum-ИныеВиды], " &
                                    "Sum(Данные_9ГЛР.ИзыскательскиеРаботы) AS [Sum-ИзыскательскиеРаботы] " &
                                    " FROM Данные_9ГЛР " &
                                    " HAVING (((Данные_9ГЛР.КодВидПраваПользования)='" & rr & "') AND ((Данные_9ГЛР.КодЛесничества)='" & rdr(0) & "'));"
                            ' CFRXLOut receives the sheet, the query, the start row and column 2
                            ' as the place for the result.
                            L_program.CFRXLOut(myWS, mySQLStr, 17 + rr, 2)
                        Next
                        ' The same sums without the right-of-use filter give the district total
                        ' over every kind of use, which goes to row 17, just above rows 18 to 21.
                        mySQLStr = "SELECT Sum(Данные_9ГЛР.Древесина) AS [Sum-Древесина], " &
                                    "Sum(Данные_9ГЛР.ДревОст) AS [Sum-ДревОст], " &
                                    "Sum(Данные_9ГЛР.Живица) AS [Sum-Живица], " &
                                    "Sum(Данные_9ГЛР.НедрРес) AS [Sum-НедрРес], " &
                                    "Sum(Данные_9ГЛР.ПищРес) AS [Sum-ПищРес], " &
                                    "Sum(Данные_9ГЛР.Охота) AS [Sum-Охота], " &
                                    "Sum(Данные_9ГЛР.СелХоз) AS [Sum-СелХоз], " &
                                    "Sum(Данные_9ГЛР.Наука) AS [Sum-Наука], " &
                                    "Sum(Данные_9ГЛР.Рекреац) AS [Sum-Рекреац], " &
                                    "Sum(Данные_9ГЛР.ЛеснПлант) AS [Sum-ЛеснПлант], " &
                                    "Sum(Данные_9ГЛР.ПлодЯгод) AS [Sum-ПлодЯгод], " &
                                    "Sum(Данные_9ГЛР.Геолог) AS [Sum-Геолог], " &
                                    "Sum(Данные_9ГЛР.Водохран) AS [Sum-Водохран], " &
                                    "Sum(Данные_9ГЛР.ЛинОбъект) AS [Sum-ЛинОбъект], " &
                                    "Sum(Данные_9ГЛР.ДревИные) AS [Sum-ДревИные], " &
                                    "Sum(Данные_9ГЛР.Религия) AS [Sum-Религия], " &
                                    "Sum(Данные_9ГЛР.Саженцы) AS [Sum-Саженцы], " &
                                    "Sum(Данные_9ГЛР.ИныеВиды) AS [Sum-ИныеВиды], " &
                                    "Sum(Данные_9ГЛР.ИзыскательскиеРаботы) AS [Sum-ИзыскательскиеРаботы] " &
                                " FROM  Данные_9ГЛР " &
                               " HAVING (((Данные_9ГЛР.КодЛесничества)='" & rdr(0) & "'));"
                        L_program.CFRXLOut(myWS, mySQLStr, 17, 2)

                        ' Month and day are not zero-padded, so month 3 and day 5 give a name
                        ' ending in "_3_5".
                        Dim nameFolder As String = Year(Now) & "_" & Month(Now) & "_" & Microsoft.VisualBasic.DateAndTime.Day(Now)
                        ' The name is 9_RALROLIA_<subject>_<district>_<period>.xls inside the folder
                        ' for the day. A second run on the same day targets the same file.
                        Dim myFilePath As String = System.IO.Directory.GetCurrentDirectory() & "\Выходные_документы\" & nameFolder & "\9_RALROLIA_" & mySub & "_" & rdr(0) & "_" & frmMain.cmbox_ПериодОтчета.Text & ".xls"
                        ' Over 255 characters the district gets no file, but its workbook is still
                        ' closed below and the loop moves on to the next district.
                        If Len(myFilePath) > 255 Then
                            MsgBox("Очень длинный путь установки программы!!! Отчёт не может быть сохранён!!!")
                        Else
                            ' An existing file of the same name is deleted first, so SaveAs always
                            ' writes to a free path.
                            If Dir(myFilePath) <> "" Then Kill(myFilePath)
                            myWB.SaveAs(Filename:=myFilePath)
                        End If
                        ' False closes the workbook without saving the changes again.
                        myWB.close(False)
                        myWS = Nothing
                        myWB = Nothing

                    End While
                    ' The progress form stays open for the whole loop and is closed once every
                    ' district is done.
                    L_Выполнение_ПБ.Close()
                Else
                    ' A single district: one workbook is opened and filled.
                    myWB = oExcel.Workbooks.Open(filename:=myShablon) ' Открываем файл шаблона
                    myWS = oExcel.ActiveWorkbook.Sheets("9-RALROLIA_лесничество")  'задаём имя рабочего листа шаблона
                    ' The two ? parameters are bound by position in the order added: the subject
                    ' code first, then the district code.
                    mySQLStr = "SELECT Словарь_СубъектовРФ.НаименованиеСубъектаРФ, Словарь_Лесничеств.НаименованиеЛесничества " &
                    " FROM Словарь_СубъектовРФ INNER JOIN Словарь_Лесничеств ON Словарь_СубъектовРФ.КодСубъектаРФ = Словарь_Лесничеств.КодСубъектаРФ " &
                    " WHERE (((Словарь_СубъектовРФ.КодСубъектаРФ)=?) AND ((Словарь_Лесничеств.КодЛесничества)=?));"
                    myCmd = New OleDb.OleDbCommand(mySQLStr, cnBD)
                    myCmd.Parameters.AddWithValue("?", mySub)
                    myCmd.Parameters.AddWithValue("?", myLesn)
                    rdr = myCmd.ExecuteReader
                    ' If the pair of codes has no match, both names stay "" and the report is
                    ' still written with blank header cells.
                    Do While rdr.Read
                        mySubName = rdr(0)
                        myLesnName = rdr(1)
                        Exit Do
                    Loop
                    L_Выполнение_ПБ.Show()
                    rdr.Close()

                    myWS.cells(10, 8).value = mySubName
                    myWS.cells(12, 8).value = myLesnName
                    myWS.cells(8, 6).value = frmMain.cmbox_ПериодОтчета.Text

                    ' The progress form shows the name of the district being filled.
                    L_Выполнение_ПБ.LabelFile.Text = "Заполняется отчёт по " & vbCrLf & myLesnName   ' Вывод текста в форму.
                    mySQLStr = "SELECT ПериодОтчета.ДатаОтчета FROM ПериодОтчета;"
                    myCmd = New OleDb.OleDbCommand(mySQLStr, cnBD)
                    rdr = myCmd.ExecuteReader
                    rdr.Close()

                    ' The sheet is fetched again from the active workbook and selected before the
                    ' sums are written.
                    myWS = oExcel.ActiveWorkbook.Sheets("9-RALROLIA_лесничество")  'задаём имя рабочего листа шаблона
                    myWS.select()
                    For rr = 1 To 4
                        ' Replace doubles each single quote in myLesn, so a quote in the code
                        ' stays inside the SQL string literal.
                        mySQLStr = "SELECT Sum(Данные_9ГЛР.Древесина) AS [Sum-Древесина], " &
                                    "Sum(Данные_9ГЛР.ДревОст) AS [Sum-ДревОст], " &
                                    "Sum(Данные_9ГЛР.Живица) AS [Sum-Живица], " &
                                    "Sum(Данные_9ГЛР.НедрРес) AS [Sum-НедрРес], " &
                                    "Sum(Данные_9ГЛР.ПищРес) AS [Sum-ПищРес], " &
                                    "Sum(Данные_9ГЛР.Охота) AS [Sum-Охота], " &
                                    "Sum(Данные_9ГЛР.СелХоз) AS [Sum-СелХоз], " &
                                    "Sum(Данные_9ГЛР.Наука) AS [Sum-Наука], " &
                                    "Sum(Данные_9ГЛР.Рекреац) AS [Sum-Рекреац], " &
                                    "Sum(Данные_9ГЛР.ЛеснПлант) AS [Sum-ЛеснПлант], " &
                                    "Sum(Данные_9ГЛР.ПлодЯгод) AS [Sum-ПлодЯгод], " &
                                    "Sum(Данные_9ГЛР.Геолог) AS [Sum-Геолог], " &
                                    "Sum(Данные_9ГЛР.Водохран) AS [Sum-Водохран], " &
                                    "Sum(Данные_9ГЛР.ЛинОбъект) AS [Sum-ЛинОбъект], " &
                                    "Sum(Данные_9ГЛР.ДревИные) AS [Sum-ДревИные], " &
                                    "Sum(Данные_9ГЛР.Религия) AS [Sum-Религия], " &
                                    "Sum(Данные_9ГЛР.Саженцы) AS [Sum-Саженцы], " &
                                    "Sum(Данные_9ГЛР.ИныеВиды) AS [Sum-ИныеВиды], " &
                                    "Sum(Данные_9ГЛР.ИзыскательскиеРаботы) AS [Sum-ИзыскательскиеРаботы] " &
                                    " FROM Данные_9ГЛР " &
                                    " HAVING (((Данные_9ГЛР.КодВидПраваПользования)='" & rr & "') AND ((Данные_9ГЛР.КодЛесничества)='" & Replace(myLesn, "'", "''") & "'));"
                        L_program.CFRXLOut(myWS, mySQLStr, 17 + rr, 2)
                    Next
                    ' The total without the right-of-use filter goes to row 17, as in the loop
                    ' over all districts.
                    mySQLStr = "SELECT Sum(Данные_9ГЛР.Древесина) AS [Sum-Древесина], " &
                                "Sum(Данные_9ГЛР.ДревОст) AS [Sum-ДревОст], " &
                                "Sum(Данные_9ГЛР.Живица) AS [Sum-Живица], " &
                                "Sum(Данные_9ГЛР.НедрРес) AS [Sum-НедрРес], " &
                                "Sum(Данные_9ГЛР.ПищРес) AS [Sum-ПищРес], " &
                                "Sum(Данные_9ГЛР.Охота) AS [Sum-Охота], " &
                                "Sum(Данные_9ГЛР.СелХоз) AS [Sum-СелХоз], " &
                                "Sum(Данные_9ГЛР.Наука) AS [Sum-Наука], " &
                                "Sum(Данные_9ГЛР.Рекреац) AS [Sum-Рекреац], " &
                                "Sum(Данные_9ГЛР.ЛеснПлант) AS [Sum-ЛеснПлант], " &
                                "Sum(Данные_9ГЛР.ПлодЯгод) AS [Sum-ПлодЯгод], " &
                                "Sum(Данные_9ГЛР.Геолог) AS [Sum-Геолог], " &
                                "Sum(Данные_9ГЛР.Водохран) AS [Sum-Водохран], " &
                                "Sum(Данные_9ГЛР.ЛинОбъект) AS [Sum-ЛинОбъект], " &
                                "Sum(Данные_9ГЛР.ДревИные) AS [Sum-ДревИные], " &
                                "Sum(Данные_9ГЛР.Религия) AS [Sum-Религия], " &
                                "Sum(Данные_9ГЛР.Саженцы) AS [Sum-Саженцы], " &
                                "Sum(Данные_9ГЛР.ИныеВиды) AS [Sum-ИныеВиды], " &
                                "Sum(Данные_9ГЛР.ИзыскательскиеРаботы) AS [Sum-ИзыскательскиеРаботы] " &
                            " FROM  Данные_9ГЛР " &
                           " HAVING (((Данные_9ГЛР.КодЛесничества)='" & Replace(myLesn, "'", "''") & "'));"
                    L_program.CFRXLOut(myWS, mySQLStr, 17, 2)

                    Dim nameFolder As String = Year(Now) & "_" & Month(Now) & "_" & Microsoft.VisualBasic.DateAndTime.Day(Now)
                    ' This uses the same naming scheme as the all-districts branch, but without
                    ' the 255-character check.
                    Dim myFilePath As String = System.IO.Directory.GetCurrentDirectory() & "\Выходные_документы\" & nameFolder & "\9_RALROLIA_" & mySub & "_" & myLesn & "_" & frmMain.cmbox_ПериодОтчета.Text & ".xls"
                    If Dir(myFilePath) <> "" Then Kill(myFilePath)
                    myWB.SaveAs(Filename:=myFilePath)
                    myWB.close()
                    myWS = Nothing
                    myWB = Nothing
                    L_Выполнение_ПБ.Close()
                End If
            End If
            ' Both branches end here; Excel is quit and then KillKillEXCEL is called, and only
            ' after that is the connection closed.
            oExcel.quit() ' Выходим из Excel.
            oExcel = Nothing
            L_program.KillKillEXCEL()
            cnBD.Close()
            ' The folder name is rebuilt from the current date in the same form as nameFolder.
            MsgBox("Файлы сохранены в папку " & System.IO.Directory.GetCurrentDirectory() & "\Выходные_документы\" & Year(Now) & "_" & Month(Now) & "_" & Microsoft.VisualBasic.DateAndTime.Day(Now))
            Exit Sub
        Catch ex As System.Exception
            cnBD.Close()
            L_Выполнение_ПБ.Close()
            MsgBox(ex.Message)
            L_program.KillKillEXCEL()
            Exit Sub
        End Try

    End Sub

End Module
