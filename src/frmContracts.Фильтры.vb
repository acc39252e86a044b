' Partial form code that names and hides the grid's columns, builds the grid's row filter from the
' forestry list and the register-specific drop-down lists, handles grid input errors and decides
' whether the form may close. The reset buttons call m_Фильтры with a mode that first puts lists
' back on their first item, then zero the stored indexes in dict_cmbIndCur and call
' m_ОформлениеТаблицы. Closing runs checkData unless номерГЛР_безООПТ is "9", then either warns
' about errors through isDirty and the error file, or saves through m_ОбновитьДанные. The register
' numbers номерГЛР_безООПТ and номерГЛР choose which list a reset touches and what runs on close.
Imports System.IO
Partial Public Class frmContracts
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Header texts come from nameColumns by position, so the i-th name goes to the i-th grid
    ''' column. If the counts differ, no header is changed and only a message is shown. Columns are
    ''' hidden by their Name, not their header text, and names the grid lacks are skipped, so one
    ''' list serves every register.
    ''' </summary>
    Public Sub ИменКолонок()
        Try
            Dim TextList As List(Of String) = nameColumns.ToList()
            Dim hideList As New List(Of String)
            hideList.Add("КодСубъектаРФ")
            hideList.Add("КодЛесничества")
            hideList.Add("НаименованиеЛесничества")
            hideList.Add("КодВидПраваПользования")
            hideList.Add("КодВидыМероприятий")
            hideList.Add("Доступ")
            hideList.Add("Вкладки")
            hideList.Add("Сумма")
            hideList.Add("Сумма2")
            hideList.Add("Меньше")
            hideList.Add("БольшеСуммы")
            hideList.Add("КодВидаРубок")
            hideList.Add("КодКЛ")
            hideList.Add("КодОбъектаЛС")
            hideList.Add("ПризнакИтога")
            hideList.Add("PRT")
            hideList.Add("КодПороды")
            With dtGrid
                If TextList.Count = .Columns.Count Then

                    For i As Int32 = 0 To .ColumnCount - 1
                        .Columns(i).HeaderText = TextList.Item(i)
                    Next

                    For Each colName As String In hideList
                        If .Columns.Contains(colName) Then
                            .Columns.Item(colName).Visible = False
                        End If
                    Next
                Else
                    MsgBox("Ошибка при наименовании столбцов в таблице: не совпадает количество столбцов в таблице!", MsgBoxStyle.Exclamation, "Ошибка")
                End If
            End With
        Catch ex As Exception
            MsgBox("Ошибка при наименовании столбцов в таблице: " & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Ошибка")
        End Try
    End Sub

    Private Sub DataGridView_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtGrid.Sorted
        Cursor.Current = Cursors.WaitCursor

    End Sub
    Private Sub frmContracts_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Cursor = Cursors.WaitCursor
        Try
            ' Register "9" skips checkData and goes straight to the isDirty test.
            If номерГЛР_безООПТ <> "9" Then
                checkData()
            End If
            If isDirty Then
                Dim result As Int32 = MessageBox.Show("На данной странице в данных есть ошибки!" & vbNewLine & vbNewLine & _
                                                      "Если вы выйдете сейчас, то Вы потяете ВСЕ изменения, которые внесли за текущий сеанс работы с программой!" & _
                                                      vbNewLine & vbNewLine & "Вы точно хотите выйти?", "Ошибки", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                ' Yes lets the close go ahead without saving; the Finally block still restores the
                ' cursor.
                If result = DialogResult.Yes Then
                    Exit Sub
                Else
                    ' Any other answer cancels the close and opens the error file with its
                    ' associated program, so the user can see what to correct.
                    e.Cancel = True
                    If File.Exists(fileErrors) Then
                        Process.Start(fileErrors)
                    Else
                        MsgBox("Очень странно: ошибки есть, а файла ПротоколОшибок.txt нет. Вы ничего не делали?")
                    End If
                End If
            Else
                ' For register 8, m_8_RALROLIA(True) runs before the save call.
                If номерГЛР = "8" Then
                    m_8_RALROLIA(True)
                End If
                ' A False result from m_ОбновитьДанные(Me) triggers a prompt. Answering Yes keeps
                ' the form open; No lets it close with part of the data unsaved.
                If Not m_ОбновитьДанные(Me) Then
                    If MsgBox("Ошибка в веденных данных" & vbNewLine & _
                              "Если вы сейчас закроете форму, часть введенных данных не будет сохранена." & vbNewLine & _
                              "Если хотите остаться, чтобы проверить введенную информацию, нажмите ДА." & vbNewLine & _
                              "Если вы хотите уйти, несмотря ни на что, нажмите НЕТ.", MsgBoxStyle.YesNo, "Есть ошибки") = MsgBoxResult.Yes Then
                        e.Cancel = True
                    End If
                End If
            End If
        Catch ex As Exception
            ' An exception is only reported here. e.Cancel keeps whatever value it had, so the
            ' form can still close.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error")
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btn_Close_Click(sender As Object, e As EventArgs) Handles btn_Close.Click
        ' Close raises FormClosing, so this button goes through the same check and save path as
        ' the window's close box.
        Me.Close()
    End Sub
    Private Sub DataGridView_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dtGrid.DataError
        ' The And mask is non-zero when the context includes at least one of parsing, commit or
        ' current-cell change. An error raised in any other context skips the message and the
        ' reset.
        If (e.Context And (DataGridViewDataErrorContexts.Parsing Or DataGridViewDataErrorContexts.Commit _
                                 Or DataGridViewDataErrorContexts.CurrentCellChange)) <> 0 Then
            MsgBox("Введенное значение не соответствует типу поля!" & vbNewLine & vbNewLine & "Введите правильное значение.", MsgBoxStyle.Exclamation, "Ошибка ввода")
            ' The grid column index is applied directly to the Данные table, which is correct
            ' only while the grid's columns line up with the table's; the row is the one behind
            ' the grid row, whatever the filter. A DateTime cell is cleared to DBNull, integer and
            ' decimal fields are set to zero, and strings are set to empty. Other types keep their
            ' value.
            If ds.Tables("Данные").Columns(e.ColumnIndex).DataType.ToString() = "System.DateTime" Then
                ' A date is cleared through the grid cell, while the other types are written
                ' straight to the bound DataRow through DataBoundItem.
                dtGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = DBNull.Value
            ElseIf ds.Tables("Данные").Columns(e.ColumnIndex).DataType.ToString() = "System.Int32" Then
                dtGrid.Rows(e.RowIndex).DataBoundItem.Row.Item(e.ColumnIndex) = 0
            ElseIf ds.Tables("Данные").Columns(e.ColumnIndex).DataType.ToString() = "System.Decimal" Then
                dtGrid.Rows(e.RowIndex).DataBoundItem.Row.Item(e.ColumnIndex) = 0.0
            ElseIf ds.Tables("Данные").Columns(e.ColumnIndex).DataType.ToString() = "System.String" Then
                dtGrid.Rows(e.RowIndex).DataBoundItem.Row.Item(e.ColumnIndex) = ""
            End If
        End If

        ' This test is separate from the context test above, so both can run for one error. A
        ' ConstraintException marks the row and the cell with error text, and ThrowException is
        ' set to False so the grid does not rethrow it.
        If TypeOf (e.Exception) Is ConstraintException Then
            Dim view As DataGridView = DirectCast(sender, DataGridView)
            view.Rows(e.RowIndex).ErrorText = "an error"
            view.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = "an error"
            e.ThrowException = False
        End If

    End Sub
    Private Sub DataGridView_RowValidating(sender As Object, e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dtGrid.RowValidating

        Dim strError As String = ""

        Try
            Exit Sub
        Catch ex As Exception
            MsgBox("Ошибка в данных: " & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Ошибка при проверке данных")
        Finally
            ' A non-empty strError shows the message and cancels the row change, which keeps the
            ' user on that row until it is corrected or Esc is pressed.
            If strError.Length > 0 Then
                MsgBox(strError & vbNewLine & "Исправьте данные или отмените изменения, нажав Esc", MsgBoxStyle.Exclamation, "Ошибка ввода")
                e.Cancel = True
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Mode 0 keeps the current selections. Mode 1 resets the forestry list, mode 2 the register's
    ''' own list and mode 3 both, each by setting SelectedIndex to 0 before the filter is rebuilt.
    ''' </summary>
    Public Sub m_Фильтры(Optional ByVal mode As Integer = 0)
        Try
            Dim filterText As String = ""
            Dim cmb As ComboBox = Nothing
            ' A cell in edit is ended first, so that its value stays in its own row when the filter
            ' changes the rows shown.
            dtGrid.EndEdit() : bsGrid.EndEdit()
            ' Registers other than 9, 15, 16, 8 and 14 leave cmb as Nothing, so for them modes 2
            ' and 3 reset nothing beyond the forestry list.
            Select Case номерГЛР_безООПТ
                Case "9"
                    cmb = cmbox_ПравоПользования
                Case "15"
                    cmb = cmbox_Вкладки_15
                Case "16"
                    cmb = cmbox_Вкладки_16
                Case "8"
                    cmb = cmbox_Вкладки_8
                Case "14"
                    cmb = cmbox_Вкладки_14
                Case Else
            End Select
            Select Case mode
                Case 1
                    cmbox_Лесничество.SelectedIndex = 0
                Case 2
                    If cmb IsNot Nothing Then cmb.SelectedIndex = 0
                Case 3
                    cmbox_Лесничество.SelectedIndex = 0
                    If cmb IsNot Nothing Then cmb.SelectedIndex = 0
            End Select

            ' Every list that has items adds a clause, whatever the register. "*" for forestry and
            ' "0" for the other lists mean no restriction. The clause value comes from column 1 of
            ' the selected item, while the test uses SelectedValue. Clauses are joined with AND,
            ' e.g. forestry "05" and tab-15 "2" give КодЛесничества='05' AND Вкладки='2'.
            If cmbox_Лесничество.Items.Count > 0 Then
                If cmbox_Лесничество.SelectedValue.ToString() <> "*" Then
                    filterText += IIf(filterText.Length > 0, " AND ", "") & "КодЛесничества='" & cmbox_Лесничество.SelectedItem(1).ToString() & "'"
                End If

            End If
            ' This list, and lists 8 and 14 below, take the value from column 0 of the selected
            ' item instead of column 1.
            If cmbox_ПравоПользования.Items.Count > 0 Then
                If cmbox_ПравоПользования.SelectedValue.ToString() <> "0" Then
                    filterText += IIf(filterText.Length > 0, " AND ", "") & "КодВидПраваПользования='" & cmbox_ПравоПользования.SelectedItem(0).ToString() & "'"
                End If
            End If
            If cmbox_Вкладки_15.Items.Count > 0 Then
                If cmbox_Вкладки_15.SelectedValue.ToString() <> "0" Then
                    filterText += IIf(filterText.Length > 0, " AND ", "") & "Вкладки='" & cmbox_Вкладки_15.SelectedItem(1).ToString() & "'"
                End If
            End If
            If cmbox_Вкладки_16.Items.Count > 0 Then
                If cmbox_Вкладки_16.SelectedValue.ToString() <> "0" Then
                    filterText += IIf(filterText.Length > 0, " AND ", "") & "Вкладки='" & cmbox_Вкладки_16.SelectedItem(1).ToString() & "'"
                End If
            End If
            If cmbox_Вкладки_8.Items.Count > 0 Then
                If cmbox_Вкладки_8.SelectedValue.ToString() <> "0" Then
                    filterText += IIf(filterText.Length > 0, " AND ", "") & "КодКЛ='" & cmbox_Вкладки_8.SelectedItem(0).ToString() & "'"
                End If
            End If
            If cmbox_Вкладки_14.Items.Count > 0 Then
                If cmbox_Вкладки_14.SelectedValue.ToString() <> "0" Then
                    filterText += IIf(filterText.Length > 0, " AND ", "") & "PRT='" & cmbox_Вкладки_14.SelectedItem(0).ToString() & "'"
                End If
            End If
            ' An empty string removes the filter and shows every row. A list with items but no
            ' selected value makes ToString throw; the Catch reports it and the previous filter
            ' stays in place.
            bsGrid.Filter = filterText
        Catch ex As Exception
            MsgBox("Ошибка при настройке фильтров: " & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Ошибка")
        End Try

    End Sub
    Private Sub btn_СброситьФильтры_Click(sender As Object, e As EventArgs) Handles btn_СброситьФильтры.Click
        Cursor = Cursors.WaitCursor
        m_Фильтры(3)
        ' The keys are copied with ToList first, so assigning values does not change the
        ' collection being enumerated.
        For Each cmbName As String In dict_cmbIndCur.Keys.ToList
            dict_cmbIndCur(cmbName) = 0
        Next
        ' m_ОформлениеТаблицы is called only after both the filter and the stored indexes are
        ' reset.
        m_ОформлениеТаблицы()
        Cursor = Cursors.Default

    End Sub
    Private Sub btn_Break_Pol_Click(sender As Object, e As EventArgs) Handles btn_Break_Pol.Click
        ' The X beside the right-of-use list puts it back on its first item, "(Все)".
        Cursor = Cursors.WaitCursor
        ' Mode 2 resets the list chosen by register: cmbox_ПравоПользования only for register "9".
        ' For 15, 16, 8 and 14 it resets that register's tab list instead, while the entry zeroed
        ' below is always the right-of-use list's.
        m_Фильтры(2)
        dict_cmbIndCur(cmbox_ПравоПользования.Name) = 0
        m_ОформлениеТаблицы()
        Cursor = Cursors.Default
    End Sub

    Private Sub dtGrid_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dtGrid.ColumnHeaderMouseClick
    End Sub

    Private Sub dtGrid_DataBindingComplete(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs) Handles dtGrid.DataBindingComplete
        Cursor.Current = Cursors.WaitCursor
        For Each Column As DataGridViewColumn In dtGrid.Columns
            ' Programmatic mode stops header clicks from sorting on their own. It is set again
            ' after every binding because columns added by a new binding start with their own sort
            ' mode.
            Column.SortMode = DataGridViewColumnSortMode.Programmatic
        Next
    End Sub

End Class
