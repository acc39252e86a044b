' Opens one report's table for editing, loading it from an OleDb database and filtering it by the
' subject code, the forestry code and a report number held in номерГЛР. On load the form runs its
' setup functions by name, and if any of them returns False it disposes itself and shows frmMain
' again. m_ДаннВТаблицу fills the table "Данные" in ds and binds dtGrid and the navigator through
' bsGrid. m_ОформлениеТаблицы then locks, shades or hides cells by report number, and it must run
' again after every reload. Each committed change in a filter list calls m_ОбновитьДанные, reloads
' and reformats, unless isDirty is set, in which case dict_cmbIndCur gives back the page the list
' showed before.
Partial Public Class frmContracts
    Inherits System.Windows.Forms.Form

    Private Sub frmContracts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' frmMain stays hidden while this form is open, and it is shown again on a failed load or
        ' when this form closes.
        frmMain.Visible = False

        Me.Cursor = Cursors.WaitCursor

        Try

            'ОБНАРУЖЕНИЕ ОШИБОК
            Me.Text = appProject & " - Редактирование данных"

            ' Each key names a public Boolean function of this form, which is called by name
            ' below, and the value is the message shown if it returns False. A misspelt key makes
            ' CallByName throw, so the load fails the same way.
            Dim dictErrors As New Dictionary(Of String, String)

            dictErrors.Add("m_ДаннВТаблицу", "Ошибки в данных! Попробуйте очистить бд и снова ввести информацию")
            dictErrors.Add("m_СлПравоПользования", "Ошибка при заполнении списка право пользования")
            dictErrors.Add("m_СлВкладки_15ГЛР", "Ошибка при заполнении списка вкладки")
            dictErrors.Add("m_СлВкладки_16ГЛР", "Ошибка при заполнении списка вкладки")
            dictErrors.Add("m_СлВкладки_8ГЛР", "Ошибка при заполнении списка вкладки")
            dictErrors.Add("m_СлВкладки_14ГЛР", "Ошибка при заполнении списка вкладки")
            dictErrors.Add("m_ВидФормыВвода", "Ошибка при отрисовке интерфейса формы")


            For Each elem As KeyValuePair(Of String, String) In dictErrors
                ' The late-bound result is converted to Boolean, and False raises MyException, so
                ' the loop stops at the first failing function and the Catch below shows that
                ' function's message.
                If Not CallByName(Me, elem.Key, CallType.Method) Then
                    Throw New MyException(elem.Value)
                End If
            Next

            'FILTERS

            m_ОбновлениеСписковСубЛесн(frmMain.cmbox_СубъектРФ, Me.cmbox_Лесничество, frmMain.cmbox_ПериодОтчета, 1, Me.modeForm)


            ' The list is passed in empty, and only the combo boxes that m_НайтиВсеComboBox
            ' returns are used.
            Dim listControls As New List(Of Control)
            Dim cmbox As ComboBox


            For Each cmbox In m_НайтиВсеComboBox(listControls, Me, GetType(ComboBox))
                ' Every list starts with a remembered index of 0, and the commit handler later
                ' updates it or restores from it. Add throws if a name is already in the
                ' dictionary, so dict_cmbIndCur must be empty when the form loads.
                Me.dict_cmbIndCur.Add(cmbox.Name, 0)
            Next


            ' Contains matches substrings, so the order of the tests matters. "14" contains "4",
            ' and that is why the "4" branch excludes it. A suffixed number such as "14_ООПТ"
            ' still reaches the last branch.
            If номерГЛР.Contains("9") Then
                lbl_Explation.Text = Me.cmbox_ПравоПользования.SelectedItem(1).ToString
            ElseIf номерГЛР.Contains("15") Then
                lbl_Explation.Text = Me.cmbox_Вкладки_15.SelectedItem(1).ToString
            ElseIf номерГЛР.Contains("16") Then
                lbl_Explation.Text = Me.cmbox_Вкладки_16.SelectedItem(1).ToString
            ElseIf номерГЛР.Contains("4") AndAlso Not номерГЛР.Contains("14") Then
                Me.ToolStripLabel1.Text = ""
            ElseIf номерГЛР.Contains("8") Then
                lbl_Explation.Text = Me.cmbox_Вкладки_8.SelectedItem(1).ToString
            ElseIf номерГЛР.Contains("14") Then
                lbl_Explation.Text = Me.cmbox_Вкладки_14.SelectedItem(1).ToString
            End If


            ' The third field of the selected forestry item is shown as the forestry name.
            lbl_Lesn.Text = Me.cmbox_Лесничество.SelectedItem(2).ToString

            lbl_Лесничество.Text = IIf(номерГЛР.Contains("_ООПТ"), "ООПТ", "Лесничество")

            ' The grid rows must exist before m_ОформлениеТаблицы locks and shades them, so the
            ' filter runs first.
            m_Фильтры(0)
            m_ОформлениеТаблицы()

        Catch ex As Exception
            ' The form is disposed before the message appears, so a failed load never shows it.
            Me.Dispose()

            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Ошибка")
            frmMain.Show()

            ' The Finally block still runs after Exit Sub, so the cursor is restored on this path
            ' too.
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btn_Закрыть_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
    Private Sub frmContracts_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        frmMain.Show()


        ' Dropping the table here means the next load creates it fresh instead of adding to old
        ' rows.
        If ds.Tables.Contains("Данные") Then
            ds.Tables.Remove("Данные")
        End If
    End Sub

    ''' <summary>
    ''' Shows the filter panel of the configured form (with its buttons) in column 1 of
    ''' TblLayot_List and folds the columns of the other forms' panels.
    ''' </summary>
    Public Function m_ВидФормыВвода() As Boolean
        Try
            ' Form "14" uses Panel1 while every other key has a matching panel name. Keys are
            ' compared with номерГЛР_безООПТ, so a suffixed number uses the same panel.
            Dim dictPanel As New Dictionary(Of String, Panel) From {{"9", Panel_9}, {"15", Panel_15}, {"16", Panel_16}, {"8", Panel_8}, {"14", Panel1}}
            ' Columns 1 to 5 are folded first, so only the visible panel's column gets a width. If
            ' TblLayot_List has fewer than six column styles, this throws and the function returns
            ' False.
            For i As Integer = 1 To 5
                TblLayot_List.ColumnStyles(i).Width = 0
            Next
            For Each item As KeyValuePair(Of String, Panel) In dictPanel
                item.Value.Visible = item.Key = номерГЛР_безООПТ
                If item.Value.Visible Then
                    TblLayot_List.SetColumn(item.Value, 1)
                    ' Form "14" gets a column of 600 pixels and the other forms get 300.
                    TblLayot_List.ColumnStyles(1).Width = IIf(item.Key = "14", 600, 300)
                Else
                    ' Hidden panels are placed in column 2, which stays at zero width.
                    TblLayot_List.SetColumn(item.Value, 2)
                End If
            Next
            btn_СброситьФильтры.Visible = True
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads the rows for the current form and filters, binds them to the grid, and sets the fixed
    ''' columns, number formats and alignment. It returns False on any exception.
    ''' </summary>
    Public Function m_ДаннВТаблицу() As Boolean

        ' Maps column name to width. These columns become read-only and silver, and they are
        ' frozen for every number except the exact "14".
        Dim colName As New Dictionary(Of String, Integer)

        Try

            ' A missing key gives 0, so formatting then starts at the first column.
            dict_indCol.TryGetValue(номерГЛР_безООПТ, indColStart)

            If Not номерГЛР.Contains("14") Then
                colName.Add("НаименованиеЛесничества", 200)
            End If

            ' The tests for 9, 15, 16 and 8 use Contains, but those for 4 and 14 use exact
            ' equality. "4_ООПТ" therefore gets only the forestry name column, and "14_ООПТ" gets
            ' no fixed column at all.
            If номерГЛР.Contains("9") Then
                colName.Add("ВидПраваПользования", 240)
            ElseIf номерГЛР.Contains("15") Or номерГЛР.Contains("16") Then
                colName.Add("Наименование", 750)
                colName.Add("ЕдИзмЛ", 50)
                colName.Add("КодСтроки", 50)
            ElseIf номерГЛР = "4" Then
                colName.Add("НаименованиеУчЛесничества", 250)
            ElseIf номерГЛР.Contains("8") Then
                colName.Add("Наименование", 250)
                colName.Add("ЕдИзмЛ", 50)
                colName.Add("КодСтроки", 50)
            ElseIf номерГЛР = "14" Then
                colName.Add("Наименование", 250)
                colName.Add("НаименованиеУчЛесничества", 200)
                colName.Add("НаимПороды", 240)
            End If


            list_Columns_Fix = colName.Keys.ToList()

            Using con As New OleDb.OleDbConnection(String.Format(strConnBD, strBD))


                ' If no query is registered for the form, a message is shown and the function
                ' still returns True, leaving the grid as it was.
                If dict_Query.TryGetValue(номерГЛР_безООПТ, strQueryMain) Then

                    Dim strQuery As String = ""

                    ' Placeholder {0} receives the subject code. Placeholder {1} is empty when
                    ' КодЛесничества is "*", which means all forestries; otherwise it holds a
                    ' filter clause. With the code 05, form "4" gets " WHERE КодЛесничества='05' "
                    ' and form "9" gets " AND PART1.КодЛесничества='05' ". Quotes inside the code
                    ' are doubled.
                    strQuery = String.Format(strQueryMain, КодСубъекта, IIf(КодЛесничества <> "*", " " & IIf({"4", "8"}.Contains(номерГЛР_безООПТ), "WHERE", "AND") & " " & IIf({"9", "15", "16"}.Contains(номерГЛР_безООПТ), "PART1.", "") & "КодЛесничества='" & Replace(КодЛесничества, "'", "''") & "' ", ""))

                    con.Open()


                    ' Fill would add rows to an existing table of that name, so the table is
                    ' removed first to get only this query's rows.
                    If ds.Tables.Contains("Данные") Then
                        ds.Tables.Remove("Данные")
                    End If

                    'ЗАПУСКАЕМ ЗАПРОС
                    Using da As New OleDb.OleDbDataAdapter(strQuery, con)
                        da.Fill(ds, "Данные")
                    End Using


                    con.Close()

                    ' The grid is detached before the new binding source is set.
                    dtGrid.DataSource = Nothing

                    With dtGrid

                        ' The navigator and the grid share this BindingSource, so both follow the
                        ' same current row.
                        bsGrid = New BindingSource(ds, "Данные")


                        bdNavigator.BindingSource = bsGrid
                        .DataSource = bsGrid


                        'первоначальное заполнение свойств
                        ИменКолонок()

                        ' These columns must come back from the query for forms 15 and 16,
                        ' otherwise the lookup throws and the load fails.
                        If {"15", "16"}.Contains(номерГЛР_безООПТ) Then
                            .Columns("ОбъёмУстан").Width = 170
                            .Columns("ОбъёмВыполнение").Width = 170
                        End If


                        For Each column As KeyValuePair(Of String, Integer) In colName
                            If номерГЛР <> "14" Then
                                .Columns(column.Key).Frozen = True
                            End If
                            .Columns(column.Key).ReadOnly = True
                            .Columns(column.Key).Width = column.Value
                            .Columns(column.Key).DefaultCellStyle.BackColor = Color.Silver
                        Next

                        'оформление заголовков и шрифтов ячеек
                        For ind As Integer = indColStart To .Columns.Count - 1
                            ' Form "4" formats by offset from column 4. Column 5 (offset 1) gets a
                            ' date format, and columns 8 to 11 (offsets 4 to 7) get whole numbers.
                            ' Only the exact number "4" uses this branch; suffixed numbers fall
                            ' through to four decimals.
                            If номерГЛР = "4" Then
                                Select Case ind - 4
                                    Case 0, 2
                                        .Columns(ind).DefaultCellStyle.Format = ""
                                    Case 1, 3
                                        .Columns.Item(ind).DefaultCellStyle.Format = "dd.MM.yyyy"
                                    Case 4 To 7
                                        .Columns.Item(ind).DefaultCellStyle.Format = "N0"
                                End Select
                            ElseIf номерГЛР = "8" Then
                                .Columns.Item(ind).DefaultCellStyle.Format = "N0"
                            ElseIf номерГЛР = "14" Then
                                ' Form "14" formats column 10 with two decimals and column 14 as a
                                ' whole number, and leaves the other columns unchanged.
                                Select Case ind - 10
                                    Case 0
                                        .Columns.Item(ind).DefaultCellStyle.Format = "N2"
                                    Case 4
                                        .Columns.Item(ind).DefaultCellStyle.Format = "N0"
                                End Select

                            Else
                                ' Forms 9, 15, 16 and every suffixed number show values with four
                                ' decimals.
                                .Columns.Item(ind).DefaultCellStyle.Format = "N4"
                            End If

                            ' Text columns align left, short code columns are centred, and
                            ' everything else aligns right.
                            If {"Наименование", "Урочище", "НаимПороды", "НаименованиеУчЛесничества"}.Contains(.Columns.Item(ind).Name) Then
                                .Columns.Item(ind).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
                            ElseIf {"Аттестация", "Семеношение", "Квартал", "Выделы"}.Contains(.Columns.Item(ind).Name) Then
                                .Columns.Item(ind).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
                            Else
                                .Columns.Item(ind).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
                            End If
                        Next
                    End With
                Else
                    MsgBox("Ошибки в данных: ", MsgBoxStyle.Exclamation, "Ошибки в данных")
                End If


            End Using
            Return True
        Catch ex As Exception
            MsgBox("Ошибки в данных: " + ex.Message, MsgBoxStyle.Exclamation, "Ошибки в данных")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Applies per-row and per-column locks and visibility after data has been bound. Each
    ''' rebinding creates new cells, so it is called again after every reload.
    ''' </summary>
    Public Sub m_ОформлениеТаблицы()

        Try

            ' In form "4", requisite cells are locked in ordinary rows and total cells are locked
            ' in the total row.
            Dim listControl_Requisites As New List(Of String) From {"РеквизитМатНомер", "РеквизитМатДата", "РеквизитКоНомер", "РеквизитКоДата", "ПлощадьКроме"}
            Dim listControl_Total As New List(Of String) From {"Площадь", "КолКвартал", "КолВыдел"}
            Dim listControl_Seedling As New List(Of String) From {"НаимПороды", "Аттестация", "Семеношение", "Количество"}
            Dim listControl_Объекты As New List(Of String) From {"Площадь", "Наименование"}

            With Me.dtGrid
                ' For forms 15, 16 and 8, including suffixed ones, every row whose Доступ cell is
                ' False is locked from indColStart onwards.
                If {"15", "16", "8"}.Contains(номерГЛР_безООПТ) Then
                    For rowInd As Integer = 0 To dtGrid.Rows.Count - 1
                        If dtGrid.Columns.Contains("Доступ") Then
                            If .Rows.Item(rowInd).Cells("Доступ").Value = False Then
                                For colInd As Integer = indColStart To .Columns.Count - 1
                                    .Rows.Item(rowInd).Cells(colInd).ReadOnly = True
                                    .Rows.Item(rowInd).Cells(colInd).Style.BackColor = Color.Gainsboro
                                Next
                            End If
                        End If
                    Next
                End If


                If номерГЛР = "4" Then
                    For rowInd As Integer = 0 To Me.dtGrid.Rows.Count - 1

                        Dim lockedColumns As List(Of String)                     'СПИСОК КОЛОНОК, ЗАКРЫВАЕМЫХ В СТРОКЕ

                        ' The total row is recognised by its name cell holding " ИТОГО" with a
                        ' leading space, and it locks the totals set instead of the requisites.
                        If .Rows.Item(rowInd).Cells("НаименованиеУчЛесничества").Value.ToString = " ИТОГО" Then         'СМОТРИМ ИТОГОВУЮ СТРОКУ
                            lockedColumns = listControl_Total
                        Else
                            lockedColumns = listControl_Requisites
                        End If

                        For Each col In lockedColumns
                            .Rows.Item(rowInd).Cells(col).ReadOnly = True
                            .Rows.Item(rowInd).Cells(col).Style.BackColor = Color.Gainsboro
                        Next
                    Next
                End If

                If номерГЛР = "8" Then
                    For colInd As Integer = 0 To .Columns.Count - 1
                        ' Whole columns whose names contain "Итого" or "Всего" are locked for form
                        ' "8".
                        If .Columns.Item(colInd).Name.Contains("Итого") Or .Columns.Item(colInd).Name.Contains("Всего") Then
                            .Columns(colInd).ReadOnly = True
                            .Columns(colInd).DefaultCellStyle.BackColor = Color.Gainsboro
                        End If
                    Next
                End If


                If номерГЛР = "14" Then
                    .ReadOnly = True

                    ' A page code of "20" makes showObjects False, so the seedling columns are
                    ' shown and Площадь and Наименование are hidden. Any other code does the
                    ' reverse.
                    Dim showObjects As Boolean = cmbox_Вкладки_14.SelectedItem(0).ToString <> "20"

                    For Each colName In listControl_Seedling
                        .Columns(colName).Visible = Not showObjects
                    Next

                    For Each colName In listControl_Объекты
                        .Columns(colName).Visible = showObjects
                    Next
                End If
            End With


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Ошибка при оформлении таблицы!")
        End Try

    End Sub


    Private Sub cmbox_Лесничество_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbox_Лесничество.SelectionChangeCommitted, cmbox_ПравоПользования.SelectionChangeCommitted, cmbox_Вкладки_15.SelectionChangeCommitted, cmbox_Вкладки_16.SelectionChangeCommitted, cmbox_Вкладки_8.SelectionChangeCommitted, cmbox_Вкладки_14.SelectionChangeCommitted
        Me.Cursor = Cursors.WaitCursor


        ' checkData runs only for forms whose data is checked. isDirty, read below, decides
        ' whether the change may go ahead.
        If {"9", "4", "14"}.Contains(номерГЛР_безООПТ) = False Then checkData()


        If номерГЛР = "8" Then
            ' sender is used late-bound here and below, since it may be any of the six lists.
            If sender.Name.ToString = "cmbox_Вкладки_8" Then
                If Me.cmbox_Вкладки_8.SelectedItem(1).ToString = "итого по защитным и эксплуатационным лесам" Then
                    m_8_RALROLIA(False)
                End If

            End If

        End If


        If Not isDirty Then


            ' If the update reports failure, only a warning is shown, and the reload still goes
            ' on.
            If Not m_ОбновитьДанные(Me) Then
                MsgBox("Почему-то изменения не удалось сохранить", MsgBoxStyle.Exclamation, "Ошибки")
            End If

            m_Фильтры(0)
            ' The page now shown; checkData names it and a refused change returns to it.
            dict_cmbIndCur(sender.Name) = sender.SelectedIndex


            ' The table has just been rebound, so the locks and visibility are applied again.
            m_ОформлениеТаблицы()

            If dtGrid.RowCount > 0 Then
                dtGrid.Rows(0).Selected = True
            End If

        Else
            ' Restoring the index raises SelectedIndexChanged, which updates the labels, but not
            ' SelectionChangeCommitted, so this handler does not run again.
            sender.SelectedIndex = dict_cmbIndCur(sender.Name)
            MsgBox("На данной странице в данных есть ошибки!" + vbNewLine + "Вы не можете осуществить переход, пока не исправить ошибки!" + vbNewLine + vbNewLine + "Подробности смотрите в файле ПротоколОшибок.txt (в той же папке, что и программа)", MsgBoxStyle.Exclamation, "Ошибки")
            ' The error log is opened with the program the system associates with it.
            If IO.File.Exists(fileErrors) Then Process.Start(fileErrors) Else MsgBox("Очень странно: ошибки есть, а файла ПротоколОшибок.txt нет. Вы ничего не делали?")
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cmbox_Лесничество_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbox_Лесничество.SelectedIndexChanged, cmbox_ПравоПользования.SelectedIndexChanged, cmbox_Вкладки_15.SelectedIndexChanged, cmbox_Вкладки_16.SelectedIndexChanged, cmbox_Вкладки_8.SelectedIndexChanged, cmbox_Вкладки_14.SelectedIndexChanged
        ' The navigator names the current items, whoever changed the index: a commit, a filter
        ' reset or a refused change. Only the configured form's lists are bound, and a list being
        ' bound at load may have no item yet.
        Dim cmb As ComboBox = sender
        If cmb.SelectedItem Is Nothing Then Exit Sub
        If cmb Is cmbox_Лесничество Then
            Me.lbl_Lesn.Text = cmb.SelectedItem(2).ToString
        Else
            Me.lbl_Explation.Text = cmb.SelectedItem(1).ToString
        End If
    End Sub

    Private Sub cmbox_Вкладки_14_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbox_Вкладки_14.SelectedIndexChanged
        ' Code "30" hides the add, edit and delete buttons, whoever changed the page.
        If Me.cmbox_Вкладки_14.SelectedItem Is Nothing Then Exit Sub
        ' This handler shares the event with the general one above, which sets the caption, while
        ' this one sets which buttons are visible.
        Me.btn_Добавить.Visible = Me.cmbox_Вкладки_14.SelectedItem(0).ToString <> "30"
        Me.btn_Редактировать.Visible = Me.cmbox_Вкладки_14.SelectedItem(0).ToString <> "30"
        Me.btn_УдалитьЗапись.Visible = Me.cmbox_Вкладки_14.SelectedItem(0).ToString <> "30"
    End Sub
End Class
