' Checks grid rows against the shared dataset, binds lookup combo boxes, recomputes totals and
' handles the add, edit and delete buttons of this form. In modes "15" and "16", checkData
' compares each grid cell with values or sums from the "Данные" table in mdlПараметры.ds. It
' writes a timestamped header and one line per failure to mdlПараметры.fileErrors, and the
' form-level isDirty records whether any line was written. The m_Сл… functions bind one combo box
' each, only when the mode number matches. m_8_RALROLIA overwrites numeric columns of "Данные"
' rows with sums of related rows. The button handlers pass the cmbox_Вкладки_14 selection and the
' grid selection to frmAdd or deleteRow, then rebuild the grid.
Partial Public Class frmContracts
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each grid row gets a one-entry rule from its Меньше cell (mode 15) or БольшеСуммы cell (mode
    ''' 16), and an empty rule skips the row. Every column from indColStart onward is then checked
    ''' against "Данные" rows of the same subject and forestry.
    ''' </summary>
    Sub checkData()
        Try
            Dim ErrorText As String = "Значение [{0}] в строке {1} должно быть {2} значения в строк{3} {4}"
            Dim dict As New Dictionary(Of String, String)
            ' Creating and closing the file up front releases the handle returned by File.Create,
            ' so the error file exists before the first write.
            If Not IO.File.Exists(mdlПараметры.fileErrors) Then
                IO.File.Create(mdlПараметры.fileErrors).Close()
            End If
            Dim nameCol As String = ""
            Dim captionCol As String = ""
            Dim valColCurStr As Decimal = Nothing
            Dim cd_Sub As String = ""
            Dim cd_Les As String = ""
            Dim cd_Stroki As String = ""
            Dim valPlan As Decimal = Nothing
            Dim SumStrArr As New List(Of String)
            Dim indCurrentItem As Integer = 0
            ' isDirty is reset before the mode check, so in any other mode the method returns with
            ' isDirty False and the error file untouched.
            isDirty = False
            '(ПроверяемыйГЛР-вкладка I в RALROLIA-DORRERA)
            Dim arrGLR() As String = {"15", "16"}
            If Not arrGLR.Contains(mdlПараметры.номерГЛР_безООПТ) Then Return
            If IO.File.Exists(mdlПараметры.fileErrors) Then
                ' Only a Notepad whose window shows the error file is closed here.
                For Each p1 As Process In Process.GetProcessesByName("notepad") : If InStr(p1.MainWindowTitle, IO.Path.GetFileNameWithoutExtension(mdlПараметры.fileErrors)) > 0 Then p1.Kill()
                Next
            End If
            ' The separator is "-" padded on the left to 30 characters, i.e. 29 spaces and a dash,
            ' written with the same False flag as the empty write at the end; error lines pass
            ' True.
            mdlOption.WriterTXT(mdlПараметры.fileErrors, "-".PadLeft(30), False)
            For i = 0 To dtGrid.Rows.Count - 1
                cd_Sub = dtGrid.Rows(i).Cells("КодСубъектаРФ").Value.ToString
                cd_Les = dtGrid.Rows(i).Cells("КодЛесничества").Value.ToString
                cd_Stroki = dtGrid.Rows(i).Cells("КодСтроки").Value.ToString '(Код вкладки I в RALROLIA-DORRERA)
                If mdlПараметры.номерГЛР_безООПТ = "15" Then '-RALROLIA_ХХХ_п1
                    ' A fresh dictionary per row keeps the rule from the previous row from being
                    ' reused.
                    dict = New Dictionary(Of String, String)
                    dict.Add("Меньше", dtGrid.Rows(i).Cells("Меньше").Value.ToString)
                ElseIf mdlПараметры.номерГЛР_безООПТ = "16" Then '-RALROLIA_ХХХ_п1
                    dict = New Dictionary(Of String, String)
                    dict.Add("БольшеСуммы", dtGrid.Rows(i).Cells("БольшеСуммы").Value.ToString)
                Else
                End If
                For Each d In dict
                    If d.Value = "" Then Continue For
                    For j = indColStart To dtGrid.Columns.Count - 1
                        nameCol = dtGrid.Columns(j).Name
                        captionCol = dtGrid.Columns(j).HeaderText
                        ' Assigning the cell to a Decimal converts it implicitly, so an empty or
                        ' non-numeric cell throws and the Catch below ends the whole check.
                        valColCurStr = dtGrid.Rows(i).Cells(nameCol).Value
                        If mdlПараметры.номерГЛР_безООПТ = "15" Then

                            '(RALROLIA-DORRERA в БД)
                            Dim foundRows() As DataRow
                            foundRows = mdlПараметры.ds.Tables("Данные").Select(String.Format("КодСубъектаРФ='{0}' AND КодЛесничества='{1}' AND КодВидыМероприятий='{2}'", cd_Sub, cd_Les, d.Value))
                            For Each rowsDoc In foundRows
                                ' The Decimal is compared with a string, which VB converts to a
                                ' number. For example, a cell of 12.5 against a "Данные" value of
                                ' "10" logs an error, because the rule key "Меньше" requires the
                                ' grid value to be the smaller one.
                                If d.Key = "Меньше" And valColCurStr > rowsDoc(nameCol).ToString Then
                                    ' The header (timestamp and the upper-cased second field of
                                    ' the selected combo item) is written only before the first
                                    ' error of a check. TryGetValue leaves indCurrentItem at 0
                                    ' when the combo name is missing from dict_cmbIndCur.
                                    If Not isDirty Then
                                        mdlOption.WriterTXT(mdlПараметры.fileErrors, Now.ToString("yyyy.MM.dd HH:mm:ss"), True)
                                        dict_cmbIndCur.TryGetValue(cmbox_Вкладки_15.Name, indCurrentItem)
                                        mdlOption.WriterTXT(mdlПараметры.fileErrors, cmbox_Вкладки_15.Items(indCurrentItem)(1).ToString.ToUpper, True) 'название RALROLIA     Item(1)='Наименование RALROLIA'
                                    End If
                                    ' ErrorText slots are: {0} the column caption, {1} the grid
                                    ' row code, {2} the relation, {3} the Russian plural ending
                                    ' and {4} the compared row codes.
                                    mdlOption.WriterTXT(mdlПараметры.fileErrors, String.Format(ErrorText, captionCol, cd_Stroki, d.Key.ToUpper, "е", rowsDoc("КодСтроки").ToString), True)
                                    isDirty = True
                                End If
                            Next
                        ElseIf mdlПараметры.номерГЛР_безООПТ = "16" Then
                            valPlan = Nothing
                            ' The rule value is a comma-separated list of codes, and valPlan adds
                            ' the column sums for every listed code. For example, "101,102" gives
                            ' the sum over rows with code 101 plus the sum over rows with code
                            ' 102. A code with no rows adds 0, and an empty cell text makes CDec
                            ' throw.
                            SumStrArr = d.Value.Split(",").ToList
                            Dim nameStrArr As New List(Of String)
                            For Each strNumStr In SumStrArr
                                '(RALROLIA-DORRERA в БД)
                                valPlan += (From row As DataRow In ds.Tables("Данные") Where _
                                (
                                row("КодСубъектаРФ").ToString = cd_Sub AndAlso
                                row("КодЛесничества").ToString = cd_Les AndAlso
                                row("КодВидыМероприятий").ToString = strNumStr
                                ) Select CDec(row(nameCol).ToString)).Sum
                                ' The message names each code without its last character, so "101"
                                ' is shown as "10".
                                nameStrArr.Add(Mid(strNumStr, 1, Len(strNumStr) - 1))
                            Next
                            '(Итоговая строка)
                            If d.Key = "БольшеСуммы" And Math.Round(valColCurStr, 4) < Math.Round(valPlan, 4) Then
                                If Not isDirty Then
                                    mdlOption.WriterTXT(mdlПараметры.fileErrors, Now.ToString("yyyy.MM.dd HH:mm:ss"), True)
                                    dict_cmbIndCur.TryGetValue(cmbox_Вкладки_16.Name, indCurrentItem)
                                    mdlOption.WriterTXT(mdlПараметры.fileErrors, cmbox_Вкладки_16.Items(indCurrentItem)(1).ToString.ToUpper, True) 'название RALROLIA     Item(0)='Показатель' Item(1)='Наименование RALROLIA'
                                End If
                                mdlOption.WriterTXT(mdlПараметры.fileErrors, String.Format(ErrorText, captionCol, cd_Stroki, "равен или БОЛЬШЕ суммарного", "ах", String.Join(",", nameStrArr)), True)
                                isDirty = True
                            End If
                        Else
                        End If
                    Next
                Next
            Next
            ' With no errors found, the file is rewritten with an empty string, clearing the
            ' separator written at the start.
            If Not isDirty Then mdlOption.WriterTXT(mdlПараметры.fileErrors, "", False)

        Catch ex As Exception
            ' Any exception stops the check midway; isDirty keeps whatever value it had reached.
            MsgBox(ex.Message, vbExclamation, "Ошибки при проверке данных")
        End Try
    End Sub
    ''' <summary>
    ''' Walks the control tree depth-first, starting with parent itself, and adds each control whose
    ''' runtime type is exactly ctrlType, so subclasses are skipped. The caller's list is filled in
    ''' place and returned.
    ''' </summary>
    Public Shared Function m_НайтиВсеComboBox(list As List(Of Control), parent As Control, ctrlType As Type) As List(Of Control)
        If parent Is Nothing Then Return list
        If parent.[GetType]() Is ctrlType Then
            list.Add(parent)
        End If
        For Each ctrl As Control In parent.Controls
            m_НайтиВсеComboBox(list, ctrl, ctrlType)
        Next
        Return list
    End Function
    ''' <summary>
    ''' Only direct children of the form are scanned, so combo boxes nested in panels get no entry.
    ''' Calling this twice makes Dictionary.Add throw on the first duplicate name; the loop stops
    ''' there and a message box is shown.
    ''' </summary>
    Private Sub allCmbIndex()
        Try
            For Each c As Control In Me.Controls
                If c.GetType Is GetType(ComboBox) Then dict_cmbIndCur.Add(c.Name, 0)
            Next
        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation, "Ошибки")
        End Try
    End Sub
    ''' <summary>
    ''' Returns True without binding when the mode is not "9". The combo is bound to the DefaultView
    ''' of the lookup table with its filter cleared. If the view has no rows, SelectedIndex = 0
    ''' throws and the function returns False.
    ''' </summary>
    Function m_СлПравоПользования() As Boolean
        Try
            If mdlПараметры.номерГЛР_безООПТ <> "9" Then Return True
            With cmbox_ПравоПользования
                Dim dv1 As DataView = mdlПараметры.ds.Tables("Сп_ВидПраваПользования").DefaultView
                dv1.RowFilter = "" 'определяем фильтр
                .DisplayMember = "ВидПраваПользования" 'поле, отображаемое в списке 
                .ValueMember = "КодВидПраваПользования" 'основное поле 
                .DataSource = dv1 'присваиваем значения 
                .SelectedIndex = 0 'устанавливаем первую по индексу строку 
            End With
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same binding pattern as m_СлПравоПользования, applied to cmbox_Вкладки_15 in mode "15";
    ''' checkData later reads column 1 of the selected item for its header.
    ''' </summary>
    Function m_СлВкладки_15ГЛР() As Boolean
        Try
            If mdlПараметры.номерГЛР_безООПТ <> "15" Then Return True
            With cmbox_Вкладки_15
                Dim dv1 As DataView = mdlПараметры.ds.Tables("Сп_ВидМероприятий_15").DefaultView
                dv1.RowFilter = "" 'определяем фильтр
                .DisplayMember = "Вкладки" 'поле, отображаемое в списке 
                .ValueMember = "НомерВкладки" 'основное поле 
                .DataSource = dv1 'присваиваем значения 
                .SelectedIndex = 0 'устанавливаем первую по индексу строку 
            End With
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same binding pattern for cmbox_Вкладки_16 in mode "16"; its selected item supplies the
    ''' header line in checkData.
    ''' </summary>
    Function m_СлВкладки_16ГЛР() As Boolean
        Try
            If mdlПараметры.номерГЛР_безООПТ <> "16" Then Return True
            With cmbox_Вкладки_16
                Dim dv1 As DataView = mdlПараметры.ds.Tables("Сп_ВидМероприятий_16").DefaultView
                dv1.RowFilter = "" 'определяем фильтр
                .DisplayMember = "Вкладки" 'поле, отображаемое в списке 
                .ValueMember = "НомерВкладки" 'основное поле 
                .DataSource = dv1 'присваиваем значения 
                .SelectedIndex = 0 'устанавливаем первую по индексу строку 
            End With
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Function m_СлВкладки_8ГЛР() As Boolean
        Try
            ' This check uses mdlПараметры.номерГЛР rather than номерГЛР_безООПТ, unlike the three
            ' functions above.
            If mdlПараметры.номерГЛР <> "8" Then Return True
            With cmbox_Вкладки_8
                Dim dv1 As DataView = ds.Tables("Сп_КатегорииЛесов").DefaultView
                dv1.RowFilter = "" 'определяем фильтр
                .DisplayMember = "НаименованиеКЛ" 'поле, отображаемое в списке 
                .ValueMember = "КодКЛ" 'основное поле 
                .DataSource = dv1 'присваиваем значения 
                .SelectedIndex = 0 'устанавливаем первую по индексу строку 
            End With
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Function m_СлВкладки_14ГЛР() As Boolean
        Try
            ' Mode "14" also reads номерГЛР. The "Сп_14" table is built in ds only when it is
            ' absent, so later calls reuse it.
            If mdlПараметры.номерГЛР <> "14" Then Return True
            If Not ds.Tables.Contains("Сп_14") Then
                Dim dataT As New DataTable("Сп_14")
                Dim dict As New Dictionary(Of String, String)
                dict.Add("10", "Объекты лесного семеноводства")
                dict.Add("20", "Плюсовые деревья")
                dict.Add("30", "Итоговый раздел")
                Dim colum As System.Data.DataColumn
                Dim row As System.Data.DataRow
                colum = New System.Data.DataColumn
                colum.DataType = System.Type.GetType("System.String")
                colum.ColumnName = "cd"
                dataT.Columns.Add(colum)
                colum = New System.Data.DataColumn
                colum.DataType = System.Type.GetType("System.String")
                colum.ColumnName = "Ob"
                dataT.Columns.Add(colum)
                ' Rows are added in the dictionary's insertion order, giving codes 10, 20 and 30.
                ' The button handlers use the first character of the selected cd ("1", "2" or "3")
                ' as the mode passed to frmAdd.
                For Each item In dict
                    row = dataT.NewRow()
                    row("cd") = item.Key
                    row("Ob") = item.Value
                    dataT.Rows.Add(row)
                Next
                ds.Tables.Add(dataT)
            End If
            With cmbox_Вкладки_14
                Dim dv1 As DataView = ds.Tables("Сп_14").DefaultView
                dv1.RowFilter = "" 'определяем фильтр
                .DisplayMember = "Ob" 'поле, отображаемое в списке 
                .ValueMember = "cd" 'основное поле 
                .DataSource = dv1 'присваиваем значения 
                .SelectedIndex = 0 'устанавливаем первую по индексу строку 
            End With
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' For each forestry, every "Данные" row whose КодВидаРубок starts with "3" has its columns
    ''' from index 11 onward overwritten. Each new value is a column sum over rows of the same
    ''' subject and forestry whose КодВидаРубок matches from the second character on. By default
    ''' only the selected forestry is processed; updAll processes every distinct forestry of the
    ''' subject.
    ''' </summary>
    Private Sub m_8_RALROLIA(Optional updAll As Boolean = False)
        Try
            Dim nameCol As String
            Dim cd_Les As String
            Dim cd_Vrubki As String = ""
            Dim accSum As Decimal = Nothing
            Dim cd_Sub As String = ""
            Dim listLes As New List(Of String)
            cd_Sub = mdlПараметры.КодСубъекта
            If Not updAll Then
                ' Column 1 of the selected forestry item holds its code.
                listLes.Add(cmbox_Лесничество.SelectedItem(1).ToString)
            Else
                listLes = (From row As DataRow In mdlПараметры.ds.Tables("Данные") Where _
                            row("КодСубъектаРФ").ToString = cd_Sub
                            Select codeLes = row("КодЛесничества").ToString).Distinct.ToList
            End If
            For Each cd_Les In listLes
                Dim foundRows() As DataRow = mdlПараметры.ds.Tables("Данные").Select("КодВидаРубок Like '3*' AND КодСубъектаРФ ='" & cd_Sub & "' AND КодЛесничества ='" & cd_Les & "'")
                For Each rowC As DataRow In foundRows
                    cd_Vrubki = CStr(rowC("КодВидаРубок"))
                    For i = 11 To mdlПараметры.ds.Tables("Данные").Columns.Count - 1
                        nameCol = mdlПараметры.ds.Tables("Данные").Columns(i).ColumnName
                        accSum = Nothing
                        ' The row filter keeps only two-character row codes that are multiples of
                        ' ten other than 30. "10" and "20" pass, while "30", "5" and "100" do not.
                        ' Mod converts the string to a number, so a non-numeric code throws. A
                        ' "3…" row whose own row code qualifies is included in its own sum.
                        accSum = (From row As DataRow In mdlПараметры.ds.Tables("Данные") Where _
                                        (row("КодСубъектаРФ").ToString = cd_Sub AndAlso
                                        row("КодЛесничества").ToString = cd_Les AndAlso
                                        Mid(row("КодВидаРубок").ToString, 2) = Mid(cd_Vrubki, 2) AndAlso
                                        row("КодСтроки").ToString Mod 10 = 0 AndAlso row("КодСтроки").ToString <> "30" AndAlso row("КодСтроки").ToString.Length = 2
                                        )
                                        Select CDec(row(nameCol).ToString)).Sum
                        ' The sum is written to the DataTable row, not to the grid.
                        rowC(i) = accSum
                    Next
                Next
            Next
        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation, "Ошибки")
        End Try
    End Sub
    ''' <summary>
    ''' Both buttons share this handler. Tag "2" (edit) needs a selected row, and Tag "1" sets
    ''' modeSave True. The message picks its noun from the first character of the selected cd.
    ''' </summary>
    Private Sub btn_AddObj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Добавить.Click, btn_Редактировать.Click
        If dtGrid.SelectedRows.Count = 0 And sender.Tag = "2" Then
            MsgBox("Не выбран" & IIf(cmbox_Вкладки_14.SelectedItem(0).ToString.Chars(0) = "1", " объект семеноводства", "о плюсовое дерево") & " для редактирования", vbInformation, "Редактирование невозможно")
            Exit Sub
        End If
        Dim f As New frmAdd
        Dim editIndex As Integer = 0
        'Вкладка RALROLIA-DORRERA_24 - ЛЕС.НАРУШЕНИЯ.БЛ_МПР2
        'строка в таблице, а не в файле
        If dtGrid.SelectedRows.Count > 0 Then editIndex = dtGrid.SelectedCells.Item(0).RowIndex
        ' Items 1 and 2 of the selected forestry are its code and name.
        f.cd_Les = cmbox_Лесничество.SelectedItem(1).ToString
        f.nameLes = cmbox_Лесничество.SelectedItem(2).ToString
        f.modeF = cmbox_Вкладки_14.SelectedItem(0).ToString.Chars(0)
        ' refMain gives the modal frmAdd a reference back to this form.
        f.refMain = Me
        f.modeSave = sender.Tag = "1"
        f.editIndex = editIndex
        f.ShowDialog()
    End Sub

    Public Function m_ВзятьИндексСтроки() As Integer
        Try
            Return 1
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Private Sub btn_УдалитьЗапись_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_УдалитьЗапись.Click
        Try
            Dim selectedIndex As Integer = 0
            Dim visibleRowCount As Integer = 0
            'Вкладка RALROLIA-DORRERA_24 - ЛЕС.НАРУШЕНИЯ.БЛ_МПР2
            'строка в таблице, а не в файле
            If dtGrid.SelectedRows.Count = 0 Then
                MsgBox("Вы не выбрали строку для удаления!", vbInformation, "Удаление")
            Else
                If dtGrid.SelectedRows.Count > 0 Then selectedIndex = dtGrid.SelectedCells.Item(0).RowIndex
                'KeyColName 0 -номер строки
                deleteRow(cmbox_Вкладки_14.SelectedItem(0)(0).ToString, dtGrid.SelectedRows(0))
                ' After the delete, the grid is reloaded, filtered and formatted again before the
                ' selection is restored.
                m_ДаннВТаблицу()
                m_Фильтры(0)
                m_ОформлениеТаблицы()
                visibleRowCount = dtGrid.Rows.GetRowCount(DataGridViewElementStates.Visible)
                'обновляем индекс строки на которой установлен фокус
                dtGrid.ClearSelection()
                ' The old index is kept if it is still in range; otherwise the last visible row is
                ' selected. With 5 rows, deleting index 4 leaves 4 visible, and since 4+1 < 4 is
                ' false, row 3 is selected. Deleting index 1 selects the new row 1.
                If visibleRowCount <> 0 Then
                    If selectedIndex + 1 < visibleRowCount Then
                        dtGrid.Rows(selectedIndex).Selected = True
                    Else
                        dtGrid.Rows(visibleRowCount - 1).Selected = True
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("Ошибка при удалении: " & ex.Message, vbExclamation, "Errors")
        End Try
    End Sub
End Class
