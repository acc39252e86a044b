' Builds form 16 Excel reports from a template workbook, for one forestry unit (лесничество) of a
' subject or for every unit of that subject that has data, and saves each workbook into a dated
' output folder. The single method first checks that the template exists and that both codes are
' given, and only then starts Excel through late binding. For each unit it opens a fresh copy of
' the template, writes the names and the period into header cells, and passes an aggregate query
' to L_program.CFRXLOut with row 18 and column 4. It shares the module-level rdr, myWB and myWS,
' shows and closes the L_Выполнение_ПБ form, and ends by quitting Excel and calling KillKillEXCEL.
Imports System.Data.OleDb
Imports System.IO

Partial Module L_Отчёты

    ''' <summary>
    ''' mySub is the subject code and myLesn is a unit code; "*" in myLesn selects every unit of the
    ''' subject that has rows in Данные_16ГЛР.
    ''' </summary>
    Public Sub L_Форма_16_лесн(ByVal mySub As String, ByVal myLesn As String)

        Dim conn As New OleDbConnection

        ' The connection is opened before the Try, so a failure to open it does not reach the
        ' Catch below.
        conn.ConnectionString = String.Format(strConnBD, strBD)
        conn.Open()

        Try

            Dim strSQL As String = ""
            Dim myCmd As New OleDbCommand
            Dim myPathConst As String
            Dim myLesnName As String = ""
            Dim mySubName As String = ""
            Dim myPathcon As String

            ' Declared without a type, so every Excel member used on it is resolved at run time.
            Dim XL


            myPathcon = Directory.GetCurrentDirectory()
            myPathConst = myPathcon & "\Шаблоны\" & Shablon_GLR_lesn
            ' Dir returns "" when the file is missing. The connection is closed by hand because
            ' Exit Sub skips the close at the end.
            If Dir(myPathConst) = "" Then
                MsgBox("В текущей директории не найден файл шаблона " & Shablon_GLR_lesn)
                conn.Close()
                Exit Sub
            End If
            ' This call runs before the argument check, so it happens even when the codes are then
            ' rejected.
            Call L_СозданиеПапки()

            If mySub = "" Or myLesn = "" Then
                MsgBox("Не указан субъект или лесничество для формирования отчёта!!!")
                conn.Close()
                Exit Sub
            End If
            ' Excel is started only after both checks pass, so neither early exit leaves an Excel
            ' process behind.
            XL = CreateObject("Excel.Application")

            ' Все лесничества субъекта
            If myLesn = "*" Then

                strSQL = "SELECT Словарь_СубъектовРФ.НаименованиеСубъектаРФ FROM Словарь_СубъектовРФ " & _
                         " WHERE ((Словарь_СубъектовРФ.КодСубъектаРФ)=?);"
                myCmd = New OleDbCommand(strSQL, conn)
                myCmd.Parameters.AddWithValue("?", mySub)
                rdr = myCmd.ExecuteReader()
                ' Читнать из базы можно только последовательно
                While rdr.Read()
                    ' Only the first row is used. If the code has no row, mySubName stays "" and
                    ' D9 is left empty.
                    mySubName = rdr(0)
                    Exit While
                End While
                rdr.Close()
                L_Выполнение_ПБ.Show()
                ' Each unit that has data rows for this subject is returned once, with its name.
                ' The join matches on both codes, so a unit code counts only together with its
                ' subject.
                strSQL = "SELECT distinct Данные_16ГЛР.КодЛесничества, Словарь_Лесничеств.НаименованиеЛесничества " & _
                    " FROM Данные_16ГЛР INNER JOIN Словарь_Лесничеств ON (Данные_16ГЛР.КодЛесничества = Словарь_Лесничеств.КодЛесничества) AND (Данные_16ГЛР.КодСубъектаРФ = Словарь_Лесничеств.КодСубъектаРФ) " & _
                    " WHERE (((Данные_16ГЛР.КодСубъектаРФ)=?));"

                ' A data reader is forward-only, so the same query runs twice: this first pass
                ' only counts the rows into myIncr.
                Dim myIncr As Integer = 0
                myCmd = New OleDbCommand(strSQL, conn)
                myCmd.Parameters.AddWithValue("?", mySub)
                rdr = myCmd.ExecuteReader()
                While rdr.Read()
                    myIncr = myIncr + 1
                End While
                rdr.Close()
                myCmd = New OleDbCommand(strSQL, conn)
                myCmd.Parameters.AddWithValue("?", mySub)
                rdr = myCmd.ExecuteReader()
                While rdr.Read()
                    ' The template is reopened for every unit, so each report starts from
                    ' untouched cells.
                    myWB = XL.Workbooks.Open(filename:=myPathConst)

                    myWS = XL.ActiveWorkbook.Sheets("16-RALROLIA_лесничество")
                    myWS.select()

                    ' cells(row, column): D9 gets the subject name, D11 the unit name, and B7 the
                    ' period text from the main form.
                    myWS.cells(9, 4).value = mySubName

                    myWS.cells(11, 4).value = rdr.Item(1)
                    myWS.cells(7, 2).value = frmMain.cmbox_ПериодОтчета.Text

                    ' For each activity kind whose Выход is not 0, this sums the planned and
                    ' completed volumes of this unit. The LEFT JOIN keeps kinds with no data, and
                    ' their sums come back as Null. UNION removes duplicates, so each fixed code
                    ' adds a single 0,0 row however many rows the table has. Ordering by code
                    ' lines the rows up with the template rows.
                    strSQL = "SELECT Запрос2.[Sum-ОбъёмУстан], Запрос2.[Sum-ОбъёмВыполнение] " & _
                        " FROM (SELECT Sum(Данные_16ГЛР_1.ОбъёмУстан) AS [Sum-ОбъёмУстан], Sum(Данные_16ГЛР_1.ОбъёмВыполнение) AS [Sum-ОбъёмВыполнение], Сп_ВидыМероприятий_16.КодВидыМероприятий " & _
                        " FROM Сп_ВидыМероприятий_16 LEFT JOIN (SELECT Данные_16ГЛР.ОбъёмУстан, Данные_16ГЛР.ОбъёмВыполнение, Данные_16ГЛР.КодВидыМероприятий  " & _
                        " FROM Данные_16ГЛР " & _
                        " WHERE (((Данные_16ГЛР.КодЛесничества)='" & rdr(0) & "') AND ((Данные_16ГЛР.КодСубъектаРФ)='" & Replace(mySub, "'", "''") & "')))  AS Данные_16ГЛР_1 ON Сп_ВидыМероприятий_16.КодВидыМероприятий = Данные_16ГЛР_1.КодВидыМероприятий " & _
                        " GROUP BY Сп_ВидыМероприятий_16.КодВидыМероприятий, Сп_ВидыМероприятий_16.Наименование, Сп_ВидыМероприятий_16.Выход " & _
                        " HAVING(((Сп_ВидыМероприятий_16.Выход) <> 0)) " & _
                        " UNION select 0,0, '20400' from Сп_ВидыМероприятий_16 " & _
                        " UNION select 0,0, '20000' from Сп_ВидыМероприятий_16 " & _
                        " UNION select 0,0, '20305' from Сп_ВидыМероприятий_16 " & _
                        " UNION select 0,0, '20205' from Сп_ВидыМероприятий_16 " & _
                        " ORDER BY Сп_ВидыМероприятий_16.КодВидыМероприятий)  AS Запрос2 " & _
                        " ORDER BY Запрос2.КодВидыМероприятий;"

                    L_program.CFRXLOut(myWS, strSQL, 18, 4)


                    ' The parts are not zero-padded, so month 3 gives "3" and not "03".
                    Dim NameFolderToSave As String = Year(Now()) & "_" & Month(Now()) & "_" & Microsoft.VisualBasic.DateAndTime.Day(Now())

                    Dim myFileName = (Directory.GetCurrentDirectory() & "\Выходные_документы\" & NameFolderToSave & "\16_RALROLIA_" & mySub & "_" & rdr(0) & "_" & frmMain.cmbox_ПериодОтчета.Text & ".xls")

                    ' A path over 255 characters only raises a message. The workbook is still
                    ' closed below without saving.
                    If Len(myFileName) > 255 Then
                        MsgBox("Очень длинный путь установки программы!!! Отчёт не может быть сохранён!!!")
                    Else
                        'Если такой файл существует, то удаляем его
                        If Dir(myFileName) <> "" Then Kill(myFileName)
                        ' The old file was deleted just above, so SaveAs never meets an existing
                        ' file of that name.
                        myWB.SaveAs(Filename:=myFileName)
                    End If
                    ' False closes without saving again. Clearing both references lets the next
                    ' iteration open a new copy.
                    myWB.close(False)
                    myWS = Nothing
                    myWB = Nothing
                End While
                L_Выполнение_ПБ.Close()
            Else
                ' Одно лесничество
                myWB = XL.Workbooks.Open(filename:=myPathConst)
                myWS = XL.ActiveWorkbook.Sheets("16-RALROLIA_лесничество")
                myWS.select()

                ' Both names come from one inner join, so a unit code that does not belong to the
                ' subject returns no row and both names stay "".
                strSQL = "SELECT Словарь_СубъектовРФ.НаименованиеСубъектаРФ, Словарь_Лесничеств.НаименованиеЛесничества " & _
            " FROM Словарь_СубъектовРФ INNER JOIN Словарь_Лесничеств ON Словарь_СубъектовРФ.КодСубъектаРФ = Словарь_Лесничеств.КодСубъектаРФ" & _
            " WHERE (((Словарь_СубъектовРФ.КодСубъектаРФ)=?) AND ((Словарь_Лесничеств.КодЛесничества)=?));"


                myCmd = New OleDbCommand(strSQL, conn)
                myCmd.Parameters.AddWithValue("?", mySub)
                myCmd.Parameters.AddWithValue("?", myLesn)
                rdr = myCmd.ExecuteReader()
                '================  читаем из базы данные по лесничеству
                ' читнать из базы можно только последовательно
                While rdr.Read()
                    mySubName = rdr(0)
                    myLesnName = rdr(1)
                    Exit While
                End While
                L_Выполнение_ПБ.Show()
                rdr.Close()
                myWS.cells(9, 4).value = mySubName

                myWS.cells(11, 4).value = myLesnName
                myWS.cells(7, 2).value = frmMain.cmbox_ПериодОтчета.Text
                L_Выполнение_ПБ.LabelFile.Text = "Заполняется отчёт по  " & vbNewLine & myLesnName

                strSQL = "SELECT ПериодОтчета.ДатаОтчета FROM ПериодОтчета;"
                myCmd = New OleDbCommand(strSQL, conn)
                rdr = myCmd.ExecuteReader()
                rdr.Close()
                ' B7 is rewritten, and the names also go into C9 and C11 beside the D cells filled
                ' above.
                myWS = XL.ActiveWorkbook.Sheets("16-RALROLIA_лесничество")
                myWS.select()
                myWS.cells(9, 3).value = mySubName
                myWS.cells(7, 2).value = frmMain.cmbox_ПериодОтчета.Text
                myWS.cells(11, 3).value = myLesnName
                ' This is the same aggregate query as in the loop, here for the single unit myLesn
                ' with quotes doubled.
                strSQL = "SELECT Запрос2.[Sum-ОбъёмУстан], Запрос2.[Sum-ОбъёмВыполнение] " & _
                  " FROM (SELECT Sum(Данные_16ГЛР_1.ОбъёмУстан) AS [Sum-ОбъёмУстан], Sum(Данные_16ГЛР_1.ОбъёмВыполнение) AS [Sum-ОбъёмВыполнение], Сп_ВидыМероприятий_16.КодВидыМероприятий " & _
                  " FROM Сп_ВидыМероприятий_16 LEFT JOIN (SELECT Данные_16ГЛР.ОбъёмУстан, Данные_16ГЛР.ОбъёмВыполнение, Данные_16ГЛР.КодВидыМероприятий  " & _
                  " FROM Данные_16ГЛР " & _
                  " WHERE (((Данные_16ГЛР.КодЛесничества)='" & Replace(myLesn, "'", "''") & "') AND ((Данные_16ГЛР.КодСубъектаРФ)='" & Replace(mySub, "'", "''") & "')))  AS Данные_16ГЛР_1 ON Сп_ВидыМероприятий_16.КодВидыМероприятий = Данные_16ГЛР_1.КодВидыМероприятий " & _
                  " GROUP BY Сп_ВидыМероприятий_16.КодВидыМероприятий, Сп_ВидыМероприятий_16.Наименование, Сп_ВидыМероприятий_16.Выход " & _
                  " HAVING(((Сп_ВидыМероприятий_16.Выход) <> 0)) " & _
                  " UNION select 0,0, '20400' from Сп_ВидыМероприятий_16 " & _
                  " UNION select 0,0, '20000' from Сп_ВидыМероприятий_16 " & _
                  " UNION select 0,0, '20305' from Сп_ВидыМероприятий_16 " & _
                  " UNION select 0,0, '20205' from Сп_ВидыМероприятий_16 " & _
                  " ORDER BY Сп_ВидыМероприятий_16.КодВидыМероприятий)  AS Запрос2 " & _
                  " ORDER BY Запрос2.КодВидыМероприятий;"
                L_program.CFRXLOut(myWS, strSQL, 18, 4)


                Dim NameFolderToSave As String = Year(Now()) & "_" & Month(Now()) & "_" & Microsoft.VisualBasic.DateAndTime.Day(Now())
                ' Only this single-unit name uses myLesn; the loop puts the code read from rdr(0)
                ' in the same place.
                Dim myFileName As String = Directory.GetCurrentDirectory() & "\Выходные_документы\" & NameFolderToSave & "\16_RALROLIA_" & mySub & "_" & myLesn & "_" & frmMain.cmbox_ПериодОтчета.Text & ".xls"

                'Если такой файл существует, то удаляем его
                If Dir(myFileName) <> "" Then Kill(myFileName)
                myWB.SaveAs(Filename:=myFileName)
                ' The workbook was just saved, so closing it loses nothing.
                myWB.close()
                myWS = Nothing
                myWB = Nothing
                L_Выполнение_ПБ.Close()
            End If 'если выбрано одно лесничество или все

            ' Excel is quit and its reference dropped before KillKillEXCEL is called.
            XL.quit()
            XL = Nothing
            KillKillEXCEL()
            conn.Close()

            ' The folder name is rebuilt from Now rather than reusing NameFolderToSave, whose
            ' scope ended inside the branches.
            MsgBox("Файлы сохранены в папку " & Directory.GetCurrentDirectory() & "\Выходные_документы\" & Year(Now()) & "_" & Month(Now()) & "_" & Microsoft.VisualBasic.DateAndTime.Day(Now()), vbOKOnly)
        Catch ex As Exception
            ' On any error the connection and the progress form are closed, the message is shown,
            ' and then KillKillEXCEL is called.
            conn.Close()
            L_Выполнение_ПБ.Close()
            MsgBox(ex.Message)
            KillKillEXCEL()
        End Try

    End Sub


End Module
