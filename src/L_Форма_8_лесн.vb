' Builds form 8 forestry reports as Excel workbooks from an OLE DB database, one saved file per
' forestry, each copied from a template in the Шаблоны folder. The caller passes a subject code
' and either one forestry code or "*" for every forestry that has Данные_8ГЛР rows for that
' subject. Each workbook gets header cells from dictionary lookups and the period combo box on
' frmMain, is filled by CFRXLOut from a per-forestry query, and is saved under Выходные_документы
' in a folder named from today's date. The reader rdr and the workbook and sheet variables myWB
' and myWS are not local, so they are shared with the rest of the module.
Partial Module L_Отчёты
    Public Sub L_Форма_8_лесн(ByVal mySub As String, _
                              ByVal myLesn As String)

        Dim cnAdo As New OleDb.OleDbConnection
        ' strConnBD is a format string with a placeholder that strBD fills. The connection opens
        ' before the Try, so a failure to open is not handled by the Catch below.
        cnAdo.ConnectionString = String.Format(strConnBD, strBD)
        cnAdo.Open()

        Try
            Dim cmd As OleDb.OleDbCommand
            Dim Sql As String = ""


            cmd = New OleDb.OleDbCommand
            Dim nameSub As String = ""
            Dim lesn As String = ""
            Dim myDir As String = System.IO.Directory.GetCurrentDirectory
            Dim pathRazmetka As String = myDir & "\Шаблоны\" & Shablon_GLR_lesn

            ' Dir returns an empty string when no file matches, so this is the test for a missing
            ' template.
            If Dir(pathRazmetka) = "" Then    'файл отсутствует
                MsgBox("В текущей директории не найден файл шаблона " & Shablon_GLR_lesn)
                cnAdo.Close()

            Else    'файл существует

                L_СозданиеПапки()

                'умолчания
                If mySub = "" Or myLesn = "" Then
                    MsgBox("Не указан субъект или лесничество для формирования отчёта!!!")
                    cnAdo.Close()
                    Exit Sub
                End If


                Dim oExcel As Object
                ' Excel is late-bound through CreateObject, so all later calls on oExcel, myWB and
                ' myWS are resolved at run time and are not checked when the code is compiled.
                oExcel = CreateObject("Excel.Application")

                ' "*" is the marker for every forestry of the subject. Any other value is treated
                ' as one forestry code.
                If myLesn = "*" Then  'если все лесничества
                    Sql = "SELECT Словарь_СубъектовРФ.НаименованиеСубъектаРФ" & _
                                    " FROM Словарь_СубъектовРФ " & _
                                    " WHERE ((Словарь_СубъектовРФ.КодСубъектаРФ)=?);"

                    cmd = New OleDb.OleDbCommand(Sql, cnAdo)
                    ' OLE DB parameters are positional, so each "?" is bound by the order of the
                    ' AddWithValue calls, not by its name.
                    cmd.Parameters.AddWithValue("?", mySub)
                    rdr = cmd.ExecuteReader
                    ' Only the first matching row is used. If the subject code is unknown, nameSub
                    ' stays empty and the header cell is written blank.
                    While rdr.Read
                        nameSub = rdr(0)
                        Exit While
                    End While
                    rdr.Close()

                    ' The progress form stays open for the whole loop and is closed after it, or
                    ' by the Catch if an error occurs.
                    L_Выполнение_ПБ.Show()

                    'лесничества
                    Sql = "SELECT distinct Данные_8ГЛР.КодЛесничества, Словарь_Лесничеств.НаименованиеЛесничества " & _
                                    " FROM Данные_8ГЛР INNER JOIN Словарь_Лесничеств ON (Данные_8ГЛР.КодЛесничества = Словарь_Лесничеств.КодЛесничества) AND (Данные_8ГЛР.КодСубъектаРФ = Словарь_Лесничеств.КодСубъектаРФ) " & _
                                    " WHERE (((Данные_8ГЛР.КодСубъектаРФ)=?));"

                    Dim rec_count As Integer = 0
                    cmd = New OleDb.OleDbCommand(Sql, cnAdo)
                    cmd.Parameters.AddWithValue("?", mySub)
                    ' The data reader only moves forward, so counting the rows uses up this
                    ' reader. The same query is run again below to walk the forestries.
                    rdr = cmd.ExecuteReader
                    While rdr.Read
                        rec_count += 1
                    End While

                    rdr.Close()
                    cmd = New OleDb.OleDbCommand(Sql, cnAdo)
                    cmd.Parameters.AddWithValue("?", mySub)
                    rdr = cmd.ExecuteReader
                    ' Each distinct forestry code and name pair found for the subject gives one
                    ' workbook. Column 0 is the forestry code, used in the query and the file
                    ' name, and column 1 is its name, written to the header.
                    While rdr.Read

                        'слудующий лесничество - 8.2
                        myWB = oExcel.Workbooks.Open(filename:=pathRazmetka)

                        myWS = oExcel.ActiveWorkbook.Sheets("8-RALROLIA_лесничество")
                        myWS.select()

                        ' Header cells are row 10 column 12 for the subject name, row 12 column 12
                        ' for the forestry name, and row 8 column 7 for the period text.
                        myWS.cells(10, 12).value = nameSub

                        myWS.cells(12, 12).value = rdr(1)

                        myWS.cells(8, 7).value = frmMain.cmbox_ПериодОтчета.Text


                        'сохраняем форму лесничества
                        Sql = "SELECT  Данные_8ГЛР_1.РЛОбъёмВсего, Данные_8ГЛР_1.РЛОбъёмХвИтого, Данные_8ГЛР_1.РЛОбъёмХвСосна, Данные_8ГЛР_1.РЛОбъёмХвЕль, Данные_8ГЛР_1.РЛОбъёмХвДругие, Данные_8ГЛР_1.РЛОбъёмТвИтого, Данные_8ГЛР_1.РЛОбъёмТвДуб, Данные_8ГЛР_1.РЛОбъёмТвБук, Данные_8ГЛР_1.РЛОбъёмТвДругие, Данные_8ГЛР_1.РЛОбъёмМяИтого, Данные_8ГЛР_1.РЛОбъёмМяБерёза, Данные_8ГЛР_1.РЛОбъёмМяОсина, Данные_8ГЛР_1.РЛОбъёмМяДругие, Данные_8ГЛР_1.ФОбъёмВсего, Данные_8ГЛР_1.ФОбъёмХвИтого, Данные_8ГЛР_1.ФОбъёмХвСосна, Данные_8ГЛР_1.ФОбъёмХвЕль, Данные_8ГЛР_1.ФОбъёмХвДругие, Данные_8ГЛР_1.ФОбъёмТвИтого, Данные_8ГЛР_1.ФОбъёмТвДуб, Данные_8ГЛР_1.ФОбъёмТвБук, Данные_8ГЛР_1.ФОбъёмТвДругие, Данные_8ГЛР_1.ФОбъёмМяИтого, Данные_8ГЛР_1.ФОбъёмМяБерёза, Данные_8ГЛР_1.ФОбъёмМяОсина, Данные_8ГЛР_1.ФОбъёмМяДругие " & _
                                        " FROM Сп_РасчётнаяЛесосека_8 LEFT JOIN (SELECT Данные_8ГЛР.КодЛесничества, Данные_8ГЛР.КодСубъектаРФ, Данные_8ГЛР.КодКЛ, Данные_8ГЛР.КодВидаРубок, Данные_8ГЛР.РЛОбъёмВсего, Данные_8ГЛР.РЛОбъёмХвИтого, Данные_8ГЛР.РЛОбъёмХвСосна, Данные_8ГЛР.РЛОбъёмХвЕль, Данные_8ГЛР.РЛОбъёмХвДругие, Данные_8ГЛР.РЛОбъёмТвИтого, Данные_8ГЛР.РЛОбъёмТвДуб, Данные_8ГЛР.РЛОбъёмТвБук, Данные_8ГЛР.РЛОбъёмТвДругие, Данные_8ГЛР.РЛОбъёмМяИтого, Данные_8ГЛР.РЛОбъёмМяБерёза, Данные_8ГЛР.РЛОбъёмМяОсина, Данные_8ГЛР.РЛОбъёмМяДругие, Данные_8ГЛР.ФОбъёмВсего, Данные_8ГЛР.ФОбъёмХвИтого, Данные_8ГЛР.ФОбъёмХвСосна, Данные_8ГЛР.ФОбъёмХвЕль, Данные_8ГЛР.ФОбъёмХвДругие, Данные_8ГЛР.ФОбъёмТвИтого, Данные_8ГЛР.ФОбъёмТвДуб, Данные_8ГЛР.ФОбъёмТвБук, Данные_8ГЛР.ФОбъёмТвДругие, Данные_8ГЛР.ФОбъёмМяИтого, Данные_8ГЛР.ФОбъёмМяБерёза, Данные_8ГЛР.ФОбъёмМяОсина, Данные_8ГЛР.ФОбъёмМяДругие " & _
                                        " FROM Данные_8ГЛР " & _
                                        " WHERE(((Данные_8ГЛР.КодЛесничества) = '" & Replace(rdr(0).ToString(), "'", "''") & "') And ((Данные_8ГЛР.КодСубъектаРФ) = '" & Replace(mySub, "'", "''") & "')) " & _
                                        " ORDER BY Данные_8ГЛР.КодВидаРубок)  AS Данные_8ГЛР_1 ON Сп_РасчётнаяЛесосека_8.КодВидаРубок=Данные_8ГЛР_1.КодВидаРубок;"
                        ' Because of the LEFT JOIN, every row of Сп_РасчётнаяЛесосека_8 appears in
                        ' the result. Cutting types with no data for this forestry come back with
                        ' null values instead of being dropped. Quotes in the codes are doubled
                        ' before they are placed in the SQL text.
                        CFRXLOut(myWS, Sql, 20, 4)

                        ' Month and day are written without leading zeros. This folder name must
                        ' match the one shown in the closing message.
                        Dim dt As String = Year(Now) & "_" & Month(Now) & "_" & Microsoft.VisualBasic.DateAndTime.Day(Now)

                        ' For example, subject "50", forestry code "12" and period "P" give the
                        ' name 8_RALROLIA_50_12_P.xls in the dated folder.
                        Dim path As String = System.IO.Directory.GetCurrentDirectory() & "\Выходные_документы\" & dt & "\8_RALROLIA_" & mySub & "_" & rdr(0) & "_" & frmMain.cmbox_ПериодОтчета.Text & ".xls"
                        ' If the path is longer than 255 characters, only a message is shown and
                        ' this forestry's workbook is closed unsaved. The loop then goes on to the
                        ' next forestry.
                        If Len(path) > 255 Then
                            MsgBox("Очень длинный путь установки программы!!! Отчёт не может быть сохранён!!!")
                        Else
                            ' An earlier file with the same name is deleted first, so SaveAs does
                            ' not run into an existing file.
                            If Dir(path) <> "" Then  'файл существует
                                Kill(path)
                            End If
                            myWB.SaveAs(Filename:=path)
                        End If
                        ' False closes without saving again, because the workbook was already
                        ' saved above or could not be saved.
                        myWB.close(False)
                        myWS = Nothing
                        myWB = Nothing

                    End While
                    L_Выполнение_ПБ.Close()


                Else     'не все лесничиства
                    ' The one-forestry path opens the template only once, because it produces a
                    ' single workbook.
                    myWB = oExcel.Workbooks.Open(filename:=pathRazmetka)

                    myWS = oExcel.ActiveWorkbook.Sheets("8-RALROLIA_лесничество")
                    myWS.select()

                    Sql = "SELECT Словарь_СубъектовРФ.НаименованиеСубъектаРФ, Словарь_Лесничеств.НаименованиеЛесничества " & _
                                    " FROM Словарь_СубъектовРФ INNER JOIN Словарь_Лесничеств ON Словарь_СубъектовРФ.КодСубъектаРФ = Словарь_Лесничеств.КодСубъектаРФ " & _
                                    " WHERE (((Словарь_СубъектовРФ.КодСубъектаРФ)=?) AND ((Словарь_Лесничеств.КодЛесничества)=?));"

                    cmd = New OleDb.OleDbCommand(Sql, cnAdo)
                    cmd.Parameters.AddWithValue("?", mySub)
                    cmd.Parameters.AddWithValue("?", myLesn)
                    ' Both the subject code and the forestry code must match, because forestry
                    ' codes are checked together with their subject.
                    rdr = cmd.ExecuteReader()
                    ' Only the first row is used. If the subject and forestry pair has no match,
                    ' nameSub and lesn stay empty.
                    While rdr.Read

                        nameSub = rdr(0)            'субъект РФ
                        lesn = rdr(1)            'лесмичество
                        Exit While
                    End While

                    L_Выполнение_ПБ.Show()

                    rdr.Close()
                    '----------------------------
                    L_Выполнение_ПБ.LabelFile.Text = "Заполняется отчёт по лесничеству " & vbCrLf & lesn

                    'ДатаОтчёта
                    Sql = "SELECT ПериодОтчета.ДатаОтчета FROM ПериодОтчета;"
                    cmd = New OleDb.OleDbCommand(Sql, cnAdo)
                    ' The reader is closed at once, which frees the shared rdr before CFRXLOut
                    ' runs.
                    rdr = cmd.ExecuteReader
                    rdr.Close()

                    myWS = oExcel.ActiveWorkbook.Sheets("8-RALROLIA_лесничество")
                    myWS.select()

                    ' The same header cells are filled as in the all-forestries branch, here using
                    ' the names looked up above.
                    myWS.cells(10, 12).value = nameSub

                    myWS.cells(12, 12).value = lesn

                    myWS.cells(8, 7).value = frmMain.cmbox_ПериодОтчета.Text


                    'сохраняем форму лесничества

                    Sql = "SELECT  Данные_8ГЛР_1.РЛОбъёмВсего, Данные_8ГЛР_1.РЛОбъёмХвИтого, Данные_8ГЛР_1.РЛОбъёмХвСосна, Данные_8ГЛР_1.РЛОбъёмХвЕль, Данные_8ГЛР_1.РЛОбъёмХвДругие, Данные_8ГЛР_1.РЛОбъёмТвИтого, Данные_8ГЛР_1.РЛОбъёмТвДуб, Данные_8ГЛР_1.РЛОбъёмТвБук, Данные_8ГЛР_1.РЛОбъёмТвДругие, Данные_8ГЛР_1.РЛОбъёмМяИтого, Данные_8ГЛР_1.РЛОбъёмМяБерёза, Данные_8ГЛР_1.РЛОбъёмМяОсина, Данные_8ГЛР_1.РЛОбъёмМяДругие, Данные_8ГЛР_1.ФОбъёмВсего, Данные_8ГЛР_1.ФОбъёмХвИтого, Данные_8ГЛР_1.ФОбъёмХвСосна, Данные_8ГЛР_1.ФОбъёмХвЕль, Данные_8ГЛР_1.ФОбъёмХвДругие, Данные_8ГЛР_1.ФОбъёмТвИтого, Данные_8ГЛР_1.ФОбъёмТвДуб, Данные_8ГЛР_1.ФОбъёмТвБук, Данные_8ГЛР_1.ФОбъёмТвДругие, Данные_8ГЛР_1.ФОбъёмМяИтого, Данные_8ГЛР_1.ФОбъёмМяБерёза, Данные_8ГЛР_1.ФОбъёмМяОсина, Данные_8ГЛР_1.ФОбъёмМяДругие " & _
                                    " FROM Сп_РасчётнаяЛесосека_8 LEFT JOIN (SELECT Данные_8ГЛР.КодЛесничества, Данные_8ГЛР.КодСубъектаРФ, Данные_8ГЛР.КодКЛ, Данные_8ГЛР.КодВидаРубок, Данные_8ГЛР.РЛОбъёмВсего, Данные_8ГЛР.РЛОбъёмХвИтого, Данные_8ГЛР.РЛОбъёмХвСосна, Данные_8ГЛР.РЛОбъёмХвЕль, Данные_8ГЛР.РЛОбъёмХвДругие, Данные_8ГЛР.РЛОбъёмТвИтого, Данные_8ГЛР.РЛОбъёмТвДуб, Данные_8ГЛР.РЛОбъёмТвБук, Данные_8ГЛР.РЛОбъёмТвДругие, Данные_8ГЛР.РЛОбъёмМяИтого, Данные_8ГЛР.РЛОбъёмМяБерёза, Данные_8ГЛР.РЛОбъёмМяОсина, Данные_8ГЛР.РЛОбъёмМяДругие, Данные_8ГЛР.ФОбъёмВсего, Данные_8ГЛР.ФОбъёмХвИтого, Данные_8ГЛР.ФОбъёмХвСосна, Данные_8ГЛР.ФОбъёмХвЕль, Данные_8ГЛР.ФОбъёмХвДругие, Данные_8ГЛР.ФОбъёмТвИтого, Данные_8ГЛР.ФОбъёмТвДуб, Данные_8ГЛР.ФОбъёмТвБук, Данные_8ГЛР.ФОбъёмТвДругие, Данные_8ГЛР.ФОбъёмМяИтого, Данные_8ГЛР.ФОбъёмМяБерёза, Данные_8ГЛР.ФОбъёмМяОсина, Данные_8ГЛР.ФОбъёмМяДругие " & _
                                    " FROM Данные_8ГЛР " & _
                                    " WHERE(((Данные_8ГЛР.КодЛесничества) = '" & Replace(myLesn, "'", "''") & "') And ((Данные_8ГЛР.КодСубъектаРФ) = '" & Replace(mySub, "'", "''") & "'))  ORDER BY Данные_8ГЛР.КодВидаРубок)  AS Данные_8ГЛР_1 ON Сп_РасчётнаяЛесосека_8.КодВидаРубок=Данные_8ГЛР_1.КодВидаРубок;"

                    ' The data query is the same as in the loop, but filtered by myLesn instead of
                    ' the reader's forestry code.
                    CFRXLOut(myWS, Sql, 20, 4)

                    Dim dt As String = Year(Now) & "_" & Month(Now) & "_" & Microsoft.VisualBasic.DateAndTime.Day(Now)

                    ' The name pattern is "8_RALROLIA_<subject>_<forestry>_<period>.xls". It matches
                    ' the all-forestries branch, so a single-forestry run overwrites that
                    ' forestry's file from a full run on the same day.
                    Dim path As String = System.IO.Directory.GetCurrentDirectory() & "\Выходные_документы\" & dt & "\8_RALROLIA_" & mySub & "_" & myLesn & "_" & frmMain.cmbox_ПериодОтчета.Text & ".xls"
                    ' Unlike the loop, this branch has no path-length check before deleting and
                    ' saving.
                    If Dir(path) <> "" Then  'файл существует
                        Kill(path)
                    End If
                    myWB.SaveAs(Filename:=path)

                    myWB.close()
                    myWS = Nothing
                    myWB = Nothing

                    L_Выполнение_ПБ.Close()
                End If


                ' Quit runs only after both branches have closed their workbooks.
                ' L_program.KillKillEXCEL is then called on both the normal path and the error
                ' path.
                oExcel.Quit()
                oExcel = Nothing

                L_program.KillKillEXCEL()

                cnAdo.Close()

                ' The folder is built again from Now instead of reusing dt, so it names the same
                ' folder only while the date has not changed since the files were saved.
                MsgBox("Файлы сохранены в папку " & System.IO.Directory.GetCurrentDirectory() & "\Выходные_документы\" & Year(Now) & "_" & Month(Now) & "_" & Microsoft.VisualBasic.DateAndTime.Day(Now))

            End If

        Catch ex As Exception
            ' On any error the connection and the progress form are closed and the message is
            ' shown.
            cnAdo.Close()
            ' The progress form is closed even if it was never shown, for example when the error
            ' happened before either Show call.
            L_Выполнение_ПБ.Close()
            MsgBox(ex.Message)
            L_program.KillKillEXCEL()
        End Try
    End Sub


End Module
