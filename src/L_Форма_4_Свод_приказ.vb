' Builds the summary order report for one subject from an Excel template, saving it as a dated
' copy. It reads the subject's records from Данные_4ГЛР. It first counts the records and inserts
' that many template rows. Then, for each forestry, it writes a bold ИТОГО row followed by that
' forestry's other rows, with the subject total at the end. Rows are written through the row
' cursor k, which starts at 18 and advances by each block's row count. Finally it saves under
' Выходные_документы, closes Excel and the connection, and reports any exception in a message box.
Imports System.Data.OleDb
Imports System.IO

Partial Module L_Отчёты
    '                  ФОРМА 4 RALROLIA   Свод на приказ   
    Public Sub L_Форма_4_Свод_приказ(ByVal mySub As String)
        Dim cn As OleDbConnection = New OleDbConnection
        cn.ConnectionString = String.Format(strConnBD, strBD)
        cn.Open()
        Try
            Dim mySQL As String = ""
            Dim cmd As OleDbCommand = New OleDbCommand
            Dim k As Integer = 14
            Dim mySubNameRFpril As String, mySubNameRFVyh As String
            Dim rdr2 As OleDbDataReader

            Dim j As Integer
            Dim namefile As String, NewPath As String, nameFileShablon As String
            Dim PathShablon As String
            Dim myExcel As Object
            ' Doubling single quotes keeps a code such as O'X inside its SQL literal as 'O''X';
            ' every query below uses this escaped copy.
            Dim mySubSql As String = Replace(mySub, "'", "''")

            mySubNameRFpril = ""
            mySubNameRFVyh = ""
            PathShablon = Directory.GetCurrentDirectory
            ' When номерГЛР contains "ООПТ", the template name is built from номерГЛР_безООПТ
            ' instead.
            nameFileShablon = IIf(номерГЛР.Contains("ООПТ"), номерГЛР_безООПТ, номерГЛР) & "-RALROLIA_шаблон_приказ_суб.xls"
            namefile = PathShablon & "\Шаблоны\" & nameFileShablon
            ' Dir returns an empty string when the file is absent. There is no Finally, so each
            ' early exit closes the connection itself.
            If Dir(namefile) = "" Then
                MsgBox("В текущей директории не найден файл шаблона " & nameFileShablon)
                cn.Close()
                Exit Sub
            End If

            Call L_СозданиеПапки()

            If mySub = "" Then
                MsgBox("Не указан субъект  для формирования отчёта!!!")
                cn.Close()
                Exit Sub
            End If

            myExcel = CreateObject("Excel.Application")
            myWB = myExcel.Workbooks.Open(filename:=namefile)
            myWS = myExcel.ActiveWorkbook.Sheets("4-RALROLIA_суб")
            mySQL = "SELECT Словарь_СубъектовРФ.НаименованиеСубъектаРФ FROM Словарь_СубъектовРФ  WHERE ((Словарь_СубъектовРФ.КодСубъектаРФ)='" & mySubSql & "');"
            cmd = New OleDbCommand(mySQL, cn)
            rdr = cmd.ExecuteReader
            ' Only the first matching name is taken; if the code is unknown, the subject cell
            ' stays empty.
            While rdr.Read
                mySubNameRFpril = rdr.Item(0)
                Exit While
            End While
            rdr.Close()

            L_Выполнение_ПБ.Show()
            myWS.select
            ' Template cells: G10 receives the subject name and E8 the report period.
            myWS.cells(10, 7).value = mySubNameRFpril
            myWS.cells(8, 5).value = frmMain.cmbox_ПериодОтчета.Text
            L_Выполнение_ПБ.LabelFile.Text = "Заполняется отчёт по субъекту " & vbCrLf & mySubNameRFpril
            mySQL = "SELECT Данные_4ГЛР.КодСубъектаРФ, Данные_4ГЛР.КодЛесничества, Данные_4ГЛР.НаименованиеУчЛесничества " & _
                     " FROM Данные_4ГЛР  WHERE (((Данные_4ГЛР.КодСубъектаРФ)='" & mySubSql & "')) order by Данные_4ГЛР.КодЛесничества;"
            Dim i2 As Integer = 0
            cmd = New OleDbCommand(mySQL, cn)
            rdr = cmd.ExecuteReader
            While rdr.Read
                i2 += 1
            End While
            rdr.Close()
            ' One row is needed per record, and the template already has one. With 5 records, j
            ' runs 0..3 and copies row 19's formatting down four times.
            If i2 > 1 Then
                For j = 0 To i2 - 2
                    myWS.cells(19, 1).EntireRow.Insert(CopyOrigin:=1)
                Next j
            End If
            ' Row 18 is the first detail row of the template.
            k = 18
            mySQL = "SELECT distinct Данные_4ГЛР.КодСубъектаРФ, Данные_4ГЛР.КодЛесничества " & _
                    " FROM Данные_4ГЛР  WHERE (((Данные_4ГЛР.КодСубъектаРФ)='" & mySubSql & "')) order by Данные_4ГЛР.КодЛесничества;"
            cmd = New OleDbCommand(mySQL, cn)
            rdr = cmd.ExecuteReader
            While rdr.Read
                ' The forestry's ИТОГО record is matched as ' ИТОГО' with a leading space. Area
                ' fields are divided by 1000 and rounded to 4 places, so 12345 becomes 12.345.
                mySQL = "SELECT " & _
                 " Словарь_Лесничеств.НаименованиеЛесничества, " & _
                 " Данные_4ГЛР.РеквизитМатНомер, Данные_4ГЛР.РеквизитМатДата, Данные_4ГЛР.РеквизитКоНомер, Данные_4ГЛР.РеквизитКоДата, round(Данные_4ГЛР.Площадь/1000, 4) as площадь, " & _
                    "Данные_4ГЛР.КолКвартал, Данные_4ГЛР.КолВыдел, round(Данные_4ГЛР.ПлощадьКроме /1000, 4) as площКроме " & _
                     " FROM Данные_4ГЛР INNER JOIN Словарь_Лесничеств ON (Данные_4ГЛР.КодЛесничества = Словарь_Лесничеств.КодЛесничества) AND (Данные_4ГЛР.КодСубъектаРФ = Словарь_Лесничеств.КодСубъектаРФ) " & _
                     " WHERE (((Данные_4ГЛР.КодСубъектаРФ)='" & mySubSql & "') AND ((Данные_4ГЛР.КодЛесничества)='" & Replace(rdr(1).ToString, "'", "''") & "') and (Данные_4ГЛР.НаименованиеУчЛесничества=' ИТОГО'));"
                Call CFRXLOut(myWS, mySQL, k, 1)
                myWS.cells(k, 1).Font.Bold = True
                ' Sub-rows start right below the bold ИТОГО row.
                k = k + 1
                ' Sub-rows show 'x' in the requisite and ПлощадьКроме columns; only area, quarter
                ' and выдел counts are real.
                mySQL = "SELECT Данные_4ГЛР.НаименованиеУчЛесничества," & _
                  " 'x' as РеквизитМатНомер, 'x' as РеквизитМатДата, 'x' as РеквизитКоНомер, 'x' as РеквизитКоДата, round(Данные_4ГЛР.Площадь/1000, 4) as площадь, " & _
                    "Данные_4ГЛР.КолКвартал, Данные_4ГЛР.КолВыдел, 'x' as ПлощадьКроме " & _
                     " FROM Данные_4ГЛР  WHERE (((Данные_4ГЛР.КодСубъектаРФ)='" & mySubSql & "') AND ((Данные_4ГЛР.КодЛесничества)='" & Replace(rdr(1).ToString, "'", "''") & "') and (Данные_4ГЛР.НаименованиеУчЛесничества<>' ИТОГО')) ORDER BY Данные_4ГЛР.НаименованиеУчЛесничества;"
                Call CFRXLOut(myWS, mySQL, k, 1)
                ' The same query is run again only to count the rows just written, because k must
                ' move past them. A forestry with 3 sub-rows fills rows 18–21, and the next one
                ' starts at 22.
                cmd = New OleDbCommand(mySQL, cn)
                rdr2 = cmd.ExecuteReader
                i2 = 0

                While rdr2.Read
                    i2 += 1
                End While
                rdr2.Close()
                k = k + i2

            End While
            rdr.Close()
            'конец детали

            '---------------------------------Итоги
            mySQL = "SELECT 'Всего по субъекту' as Субъект,  'x' as РеквизитМатНомер, 'x' as  РеквизитМатДата, 'x' as  РеквизитКоНомер, 'x' as  РеквизитКоДата, round(sum(Данные_4ГЛР.Площадь)/1000, 4) as площадь, " & _
            "sum(Данные_4ГЛР.КолКвартал) as квартал , sum(Данные_4ГЛР.КолВыдел)  as выдел, round(sum(Данные_4ГЛР.ПлощадьКроме) /1000, 4) as площКроме " & _
                 " FROM Данные_4ГЛР INNER JOIN Словарь_Лесничеств ON (Данные_4ГЛР.КодЛесничества = Словарь_Лесничеств.КодЛесничества) AND (Данные_4ГЛР.КодСубъектаРФ = Словарь_Лесничеств.КодСубъектаРФ) " & _
                 " WHERE (((Данные_4ГЛР.КодСубъектаРФ)='" & mySubSql & "') AND  (Данные_4ГЛР.НаименованиеУчЛесничества=' ИТОГО'));"
            ' The subject total sums only ' ИТОГО' records, so sub-rows are not counted twice. It
            ' lands on row k, directly after the last detail row.
            Call CFRXLOut(myWS, mySQL, k, 1)
            myWS.cells(k, 1).Font.Bold = True

            '-----------------------------------------------------------------Итоги конец
            ' Конец   формирования основной части без рамки
            'Отчет сохраняется в папке с датой


            NewPath = Year(Now) & "_" & Month(Now) & "_" & Microsoft.VisualBasic.DateAndTime.Day(Now)

            namefile = Directory.GetCurrentDirectory & "\Выходные_документы\" & NewPath & "\4_RALROLIA_приказ_" & mySub & "_00_" & frmMain.cmbox_ПериодОтчета.Text & ".xls"
            ' An over-long path skips saving, but the workbook is still closed below and the
            ' report is lost.
            If Len(namefile) > 255 Then
                MsgBox("Очень длинный путь установки программы!!! Отчёт на может быть сохранён!!!")
            Else
                ' The existing report is deleted first so SaveAs does not meet a file of the same
                ' name.
                If Not Dir(namefile) = "" Then
                    Kill(namefile)
                End If


                myWB.SaveAs(Filename:=namefile)
            End If
            ' Close(False) keeps Excel from asking to save again.
            myWB.close(False)

            ' References are released before Quit and KillKillEXCEL run.
            myWS = Nothing
            myWB = Nothing
            myExcel.quit

            myExcel = Nothing
            KillKillEXCEL()

            cn.Close()

            L_Выполнение_ПБ.Close()


        Catch myerror As Exception
            ' On any failure the connection and the progress form are closed before the error text
            ' is shown.
            cn.close
            L_Выполнение_ПБ.Close()
            MsgBox(myerror.Message)
            KillKillEXCEL()
        End Try
    End Sub

End Module
