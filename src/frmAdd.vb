' A dialog that adds or edits one record, either a forest seed-production object (modeF "1") or a
' plus tree (modeF "2"); modeSave picks adding (True) or editing (False). On load it hides the
' layout rows and combos that the chosen mode does not use, binds three combos to lookup tables in
' the shared dataset ds (one of them a district table it builds itself), and in edit mode copies
' values from the selected row of the owner frmContracts grid. Saving runs m_ПроверкаДанных and
' then m_СохранитьДанные. In one OleDb transaction, m_СохранитьДанные either updates the non-key
' columns in place, or checks the new key for duplicates and inserts it, deleting the old row
' first when an edited key changed. After a commit, and again on close, the record's key values go
' to the owner's m_найтиИндекс, so refMain, cd_Les, modeF and modeSave must be set before the form
' is shown.
Imports System.Data
Imports System.Data.OleDb
Public Class frmAdd

#Region "Переменые уровня класса"
    Public nameLes As String = ""
    ''' <summary>
    ''' Must be "1" or "2"; Load rejects any other value. It picks the hidden fields, the target
    ''' table (with or without the _Плюс suffix) and the object or species key column.
    ''' </summary>
    Public modeF As String = ""
    ''' <summary>
    ''' True inserts a new row; False edits the row currently selected in refMain_.dtGrid.
    ''' </summary>
    Public modeSave As Boolean = True
    ''' <summary>
    ''' The owner form. In edit mode its selected grid row supplies the initial field values and the
    ''' key of the row being replaced, and its refresh methods run after each save and on close.
    ''' </summary>
    Private refMain_ As frmContracts
    ''' <summary>
    ''' Forestry code used both to filter the district lookup and as КодЛесничества in every WHERE
    ''' and INSERT built by m_СохранитьДанные.
    ''' </summary>
    Private cd_Les_ As String = ""
    Public editIndex As Integer = 0
#End Region

#Region "Свойства"
    ''' <summary>
    ''' Needed before Load in edit mode and before the form closes, because FormClosed always calls
    ''' into the owner.
    ''' </summary>
    Public Property refMain As frmContracts
        Get
            Return refMain_
        End Get
        Set(ByVal value As frmContracts)
            refMain_ = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before the form loads, since m_УчЛесничество filters the district table by it
    ''' during Load.
    ''' </summary>
    Public Property cd_Les As String
        Get
            Return cd_Les_
        End Get

        Set(value As String)
            cd_Les_ = value
        End Set
    End Property
#End Region

    Private Sub frmAdd_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Try                                                     '1-ввод нового объекта, по нажатию кнопки Объекты "+", 2-ввод нового дерева из обн. Деревья

            ' Layout comes before list loading, and list loading comes before m_ЗаполПоля, because
            ' m_ЗаполПоля matches grid text against items already bound to the combos.
            If {"1", "2"}.Contains(modeF) Then
                'заголовок
                Me.Text = IIf(modeSave, "Добавить ", "Редактировать ") & IIf(modeF = "1", "объект лесного семеноводства", "плюсовое дерево")
                'ВидФормы
                m_ВидФормы()
                'Загрузить списки комбюбоксов
                m_ЗагрузитьСписки()
                If Not modeSave Then m_ЗаполПоля()
                'Название Лесничества
                txtbox_НазвЛесво.Text = nameLes
            Else
                MsgBox("Не могу открыть форму!", MsgBoxStyle.Exclamation, "Ошибки")
                Me.Close()
            End If
        Catch ex As Exception
            MsgBox("Load: " & ex.Message, MsgBoxStyle.Exclamation, "Ошибки")
        End Try
    End Sub

    Private Sub frmAdd_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Drops the per-forestry district table so the next opening of the form rebuilds it for
        ' its own cd_Les value.
        If ds.Tables.Contains("Словарь_УчЛесничествВыборка") Then ds.Tables.Remove("Словарь_УчЛесничествВыборка")
        'сохранить строку индекса таблицы DataGridView при добавлении
        If modeF = "1" Then
            ' Column 3 of the selected district row is the same value saved as
            ' НаименованиеУчЛесничества, so the owner receives the key exactly as stored.
            Me.refMain_.m_найтиИндекс(modeF, cd_Les_, _
                                   cmbox_Объект.SelectedItem(0).ToString, _
                                   "", _
                                   cmbox_УчЛесво.SelectedItem?(3).ToString,
                                   txtbox_Урочище.Text, _
                                   txtbox_Квартал.Text, _
                                   txtbox_Выдел.Text)
        Else
            Me.refMain_.m_найтиИндекс(modeF, cd_Les_, _
                                   "", _
                                   cmbox_Порода.SelectedItem(0).ToString, _
                                   cmbox_УчЛесво.SelectedItem?(3).ToString,
                                   txtbox_Урочище.Text, _
                                   txtbox_Квартал.Text, _
                                   txtbox_Выдел.Text)
        End If
    End Sub

    Private Sub txtbox_Площадь_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtbox_Площадь.KeyPress, txtbox_Количество.KeyPress
        ' Allows comma, Enter, Backspace and digits. This handler is also attached to
        ' txtbox_Количество. Its second handler never clears Handled, so a comma is still blocked
        ' there.
        If Not (e.KeyChar = ","c Or e.KeyChar = ControlChars.Cr Or e.KeyChar = ControlChars.Back Or IsNumeric(e.KeyChar.ToString)) Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Runs after the shared handler above and rejects the comma, so the count accepts whole
    ''' numbers only, matching the Integer conversion in m_ПроверкаДанных.
    ''' </summary>
    Private Sub txtbox_Количество_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtbox_Количество.KeyPress
        If Not (e.KeyChar = ControlChars.Cr Or e.KeyChar = ControlChars.Back Or IsNumeric(e.KeyChar.ToString)) Then e.Handled = True
    End Sub

    Private Sub txtbox_Площадь_Validated(sender As Object, e As System.EventArgs) Handles txtbox_Площадь.Validated
        ' sender is typed Object, so .text is resolved late at run time. FormatNumber uses the
        ' current culture, e.g. "2,5" becomes "2,50" where the comma is the decimal separator.
        If sender.text.ToString <> "" Then sender.text = FormatNumber(sender.text, 2)
    End Sub

    Private Sub btn_Save_Click(sender As System.Object, e As System.EventArgs) Handles btn_Save.Click
        ' Validation reports only the first failing field. The success message appears only when
        ' m_СохранитьДанные returns True, and in edit mode that method has already called Close.
        If m_ПроверкаДанных() Then
            'сохранить проверку данных
            If m_СохранитьДанные() Then
                MsgBox("Сведения о " & IIf(modeF = "1", "объекте семеноводства", "плюсовом дереве") & " " & IIf(modeSave, "добавлены", "отредактированы"), MsgBoxStyle.Information, "Сохранение")
            End If
        Else
        End If
    End Sub

#Region "Вывести название полей в соответствии с контекстом формы- Добавить, или Редактировать"
    ''' <summary>
    ''' Hides the inputs that the current mode does not store. Its Boolean result is not checked by
    ''' Load.
    ''' </summary>
    Private Function m_ВидФормы() As Boolean
        Try
            Dim index As List(Of Integer)
            Dim ctrls As List(Of System.Windows.Forms.ComboBox)
            If modeF = "1" Then '[таблица Объекты лесного семеноводства]
                index = New List(Of Integer)
                index.Add(10)
                index.Add(11)
                index.Add(12)
                index.Add(13)
                ctrls = New List(Of ComboBox)
                ctrls.Add(cmbox_Порода)
                ctrls.Add(cmbox_Аттестация)
                ctrls.Add(cmbox_Семеношение)
            Else                                                        'таблица Плюсовые деревья естественного происхождения
                index = New List(Of Integer)
                index.Add(2)
                index.Add(3)
                index.Add(9)
                ctrls = New List(Of ComboBox)
                ctrls.Add(cmbox_Объект)
            End If

            'Скрыть не нужные поля БД
            For Each num In index
                ' Zero height with Absolute sizing collapses the row completely. These indexes are
                ' positions in Tbl_Panel_Main, so inserting or moving rows in the layout shifts
                ' them.
                Tbl_Panel_Main.RowStyles(num).Height = 0
                Tbl_Panel_Main.RowStyles(num).SizeType = SizeType.Absolute
            Next

            For Each num In ctrls
                num.Visible = False
            Next
            If modeF = "2" Then
                ' Even though these combos are hidden in mode 2's sibling mode, they stay visible
                ' here and are preselected so that m_СохранитьДанные always finds a SelectedItem
                ' to compare with "да".
                cmbox_Аттестация.SelectedIndex = 0
                cmbox_Семеношение.SelectedIndex = 0
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

#Region "m_УчЛесничество- выбрать из словаря УчЛесничество"
    Private Sub m_УчЛесничество()
        Try

            ' Picks the districts belonging to the current subject (КодСубъекта) and forestry
            ' (cd_Les_). Both values are written straight into the filter text.
            Dim tbl = ds.Tables("Словарь_УчЛесничеств").Select(String.Format("КодСубъектаРФ = '{0}' AND КодЛесничества='{1}'", _
                                                                        КодСубъекта, cd_Les_))
            ' CopyToDataTable throws when no rows match. In that case the catch shows the message
            ' and no selection table is added, so the district combo cannot be bound.
            Dim new_tbl = tbl.CopyToDataTable
            new_tbl.TableName = "Словарь_УчЛесничествВыборка"

            ' The table is removed before Add because a DataSet rejects a second table with the
            ' same name.
            If ds.Tables.Contains("Словарь_УчЛесничествВыборка") Then ds.Tables.Remove("Словарь_УчЛесничествВыборка")
            ds.Tables.Add(new_tbl)

        Catch ex As Exception
            MsgBox("m_УчЛесничество: " & ex.Message, MsgBoxStyle.Exclamation, "Ошибки")
        End Try
    End Sub
#End Region

#Region "m_ЗагрузитьСписки"
    ''' <summary>
    ''' Three parallel lists are paired by position: combo i is bound to table i with the i-th
    ''' value/display pair. Dictionary keys must be distinct, which is why the value members are
    ''' keys while the repeated display name "Наименование" sits among the values.
    ''' </summary>
    Private Sub m_ЗагрузитьСписки()
        Try
            Dim lst_ctrls = New List(Of ComboBox)   '-combobox
            Dim lst_names_tbl = New List(Of String) '-table name, table name, table name
            Dim d_col = New Dictionary(Of String, String) '-value member, display member

            lst_ctrls.Add(cmbox_Объект)
            lst_ctrls.Add(cmbox_УчЛесво)
            lst_ctrls.Add(cmbox_Порода)

            lst_names_tbl.Add("Сп_ОбъектЛС_14")
            lst_names_tbl.Add("Словарь_УчЛесничествВыборка")
            lst_names_tbl.Add("Сп_Порода")

            d_col.Add("КодОбъектаЛС", "Наименование")
            d_col.Add("КодУчЛесничества", "НаименованиеУчЛесничества")
            d_col.Add("КодПороды", "Наименование")
            ' Builds the filtered district table that the second loop pass binds to.
            m_УчЛесничество()
            Dim dv As DataView                      '-dataview

            For i As Integer = 0 To lst_ctrls.Count - 1
                dv = ds.Tables(lst_names_tbl(i)).DefaultView

                With lst_ctrls(i)
                    ' Each combo is bound to the table's shared DefaultView, so any filter left on
                    ' it by other code is cleared to show every row.
                    dv.RowFilter = ""
                    .DisplayMember = d_col.Values(i)
                    .ValueMember = d_col.Keys(i)
                    .DataSource = dv
                    ' Needs at least one row. An empty view throws, the catch reports it, and the
                    ' combos after it stay unbound.
                    .SelectedIndex = 0
                End With
            Next

        Catch ex As Exception
            MsgBox("m_ЗагрузитьСписки: " & ex.Message, MsgBoxStyle.Exclamation, "Ошибки")
        End Try
    End Sub
#End Region

#Region "m_ЗаполПоля"
    ''' <summary>
    ''' The cells are read by fixed column positions of the owner grid: 6 to 9 for district,
    ''' урочище, квартал and выдел, 5 and 10 for mode 1, 11 to 14 for mode 2. Combos are matched by
    ''' exact display text, and no match gives index -1 and an empty combo.
    ''' </summary>
    Private Sub m_ЗаполПоля()
        Try
            Me.cmbox_УчЛесво.SelectedIndex = Me.cmbox_УчЛесво.FindStringExact(Me.refMain_.dtGrid.SelectedRows(0).Cells(6).Value.ToString)
            Me.txtbox_Урочище.Text = Me.refMain_.dtGrid.SelectedRows(0).Cells(7).Value.ToString
            Me.txtbox_Квартал.Text = Me.refMain_.dtGrid.SelectedRows(0).Cells(8).Value.ToString
            Me.txtbox_Выдел.Text = Me.refMain_.dtGrid.SelectedRows(0).Cells(9).Value.ToString
            If modeF = "1" Then
                Me.cmbox_Объект.SelectedIndex = Me.cmbox_Объект.FindStringExact(Me.refMain_.dtGrid.SelectedRows(0).Cells(5).Value.ToString)
                Me.txtbox_Площадь.Text = Me.refMain_.dtGrid.SelectedRows(0).Cells(10).Value.ToString

            ElseIf modeF = "2" Then
                Me.cmbox_Порода.SelectedIndex = Me.cmbox_Порода.FindStringExact(Me.refMain_.dtGrid.SelectedRows(0).Cells(11).Value.ToString)
                Me.cmbox_Аттестация.SelectedIndex = Me.cmbox_Аттестация.FindStringExact(Me.refMain_.dtGrid.SelectedRows(0).Cells(12).Value.ToString)
                Me.cmbox_Семеношение.SelectedIndex = Me.cmbox_Семеношение.FindStringExact(Me.refMain_.dtGrid.SelectedRows(0).Cells(13).Value.ToString)
                Me.txtbox_Количество.Text = Me.refMain_.dtGrid.SelectedRows(0).Cells(14).Value.ToString
            End If
        Catch ex As Exception
            MsgBox("m_ЗаполПоля: " & ex.Message, MsgBoxStyle.Exclamation, "Ошибки")
        End Try
    End Sub
#End Region

#Region "m_ПроверкаДанных"
    Private Function m_ПроверкаДанных() As Boolean
        Try
            Dim poleValue As Decimal = 0
            If txtbox_Выдел.Text = "" Then
                MsgBox("Поле Выдел не может быть пустым!", MsgBoxStyle.OkOnly)
                Return False
            ElseIf txtbox_Квартал.Text = "" Then
                MsgBox("Поле Квартал не может быть пустым!", MsgBoxStyle.OkOnly)
                Return False
            ElseIf cmbox_УчЛесво.SelectedIndex = -1 Then
                MsgBox("Поле Участковое лесничество не может быть пустым!", MsgBoxStyle.OkOnly)
                Return False
            ElseIf modeF = "1" Then
                ' Unparseable text leaves poleValue at 0, so "abc" and "0,00" are both rejected as
                ' empty or zero.
                Decimal.TryParse(txtbox_Площадь.Text, poleValue)
                If poleValue = 0 Then
                    MsgBox("Поле Площадь не может быть пустым или нулевым!", MsgBoxStyle.OkOnly)
                    Return False
                End If
            ElseIf modeF = "2" Then
                ' Or and IIf evaluate every operand. Text that is not an Integer (for example
                ' pasted letters or too many digits) makes CType throw, and the catch returns
                ' False without a message.
                If txtbox_Количество.Text = "" Or CType(IIf(txtbox_Количество.Text = "", 0, txtbox_Количество.Text), Integer) = 0 Then
                    MsgBox("Поле Количество не может быть пустым или нулевым!", MsgBoxStyle.OkOnly)
                    Return False
                End If
            Else
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

#Region "Проверка неважных частей"
    ''' <summary>
    ''' Returns True when nothing but non-key fields changed, that is, when district, урочище,
    ''' квартал, выдел and the object or species name all still equal the selected grid row. In add
    ''' mode it always returns True, and any mismatch or error gives False.
    ''' </summary>
    Private Function m_ИзмТолькоНеВажныеЧасти(ByVal md As Boolean) As Boolean
        If md Then Return True
        Try
            Dim dict As New Dictionary(Of Integer, String) From {
                {6, cmbox_УчЛесво.SelectedItem(3).ToString},
                {7, txtbox_Урочище.Text},
                {8, txtbox_Квартал.Text},
                {9, txtbox_Выдел.Text}}
            If modeF = "1" Then
                dict.Add(5, cmbox_Объект.SelectedItem(1).ToString)
            ElseIf modeF = "2" Then
                dict.Add(11, cmbox_Порода.SelectedItem(1).ToString)
            End If

            For Each value As KeyValuePair(Of Integer, String) In dict
                ' Cells 5 and 11 hold names, so the combos are compared by column 1 of their rows
                ' rather than by the code in column 0.
                If value.Value <> Me.refMain_.dtGrid.SelectedRows(0).Cells(value.Key).Value.ToString Then Return False
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

#Region "m_СохранитьДанные"
    Private Function m_СохранитьДанные() As Boolean

        ' Mode "2" writes to Данные_14ГЛР_Плюс and mode "1" to Данные_14ГЛР.
        Dim tbl_Name = "Данные_14ГЛР" & IIf(modeF = "2", "_Плюс", "")

        Dim values_dictionary As Dictionary(Of String, String)

        Dim cmndText = ""
        Dim columnText = ""
        Dim valueText = ""
        Dim whereText = ""

        Dim whereValues As New List(Of String)
        Dim insertValues As New List(Of String)

        Dim rowNotUniqueName As Integer 'Для проверки наличия такой строки при проверке Уникальности

        Dim flag_modification = m_ИзмТолькоНеВажныеЧасти(modeSave) '0-есть изменения   1-нет изменений

        Using conn As New System.Data.OleDb.OleDbConnection(String.Format(strConnBD, strBD))
            values_dictionary = New Dictionary(Of String, String)
            values_dictionary.Add("НаименованиеУчЛесничества", cmbox_УчЛесво.SelectedItem(3).ToString)
            values_dictionary.Add("Урочище", txtbox_Урочище.Text)
            values_dictionary.Add("Квартал", txtbox_Квартал.Text)
            values_dictionary.Add("Выделы", txtbox_Выдел.Text)

            If modeF = "1" Then
                values_dictionary.Add("КодОбъектаЛС", cmbox_Объект.SelectedItem(0).ToString)
            ElseIf modeF = "2" Then
                values_dictionary.Add("КодПороды", cmbox_Порода.SelectedItem(0).ToString)
            End If

            ' Each entry lists the modes in which the matching values_dictionary column joins the
            ' key. "12" means both modes, and the fifth entry equals modeF, so all five columns
            ' are used for the current mode.
            Dim mode = New List(Of String)
            mode.Add("12")
            mode.Add("12")
            mode.Add("12")
            mode.Add("12")
            mode.Add(Me.modeF)

            conn.Open()
            Dim tran As OleDbTransaction
            ' The duplicate check, the delete and the insert run on this one transaction, so a
            ' failure in any of them undoes the others in the catch.
            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
            Dim cmd As New OleDbCommand
            cmd.Connection = conn
            cmd.Transaction = tran

            Try
                Dim codeSubject As String = КодСубъекта
                cmndText = "SELECT Count(*) FROM " & tbl_Name
                whereText = " WHERE КодСубъектаРФ=? AND КодЛесничества=?"
                whereValues.Add(codeSubject)
                whereValues.Add(cd_Les_)
                columnText = "КодСубъектаРФ, КодЛесничества"
                valueText = "?, ?"
                insertValues.Add(codeSubject)
                insertValues.Add(cd_Les_)

                'Соберем значения полей
                For i = 0 To values_dictionary.Keys.Count - 1
                    ' whereText/whereValues and columnText/insertValues grow together. OleDb binds
                    ' "?" by position only, so each placeholder must be followed by its value in
                    ' the same order.
                    If mode(i).Contains(Me.modeF) Then
                        whereText &= String.Format(" AND {0}=?", values_dictionary.Keys(i))
                        whereValues.Add(values_dictionary.Values(i))
                        columnText &= ", " & values_dictionary.Keys(i)
                        valueText &= ", ?"
                        insertValues.Add(values_dictionary.Values(i))
                    End If
                Next

                ' An edit that left the key unchanged updates the row in place and skips the
                ' duplicate check, since that check would find the row itself.
                If Not modeSave And flag_modification Then

                    Dim values = New Dictionary(Of String, String)

                    If modeF = "1" Then
                        values.Add("Площадь", txtbox_Площадь.Text)
                    ElseIf modeF = "2" Then
                        values.Add("Аттестация", IIf(cmbox_Аттестация.SelectedItem.ToString = "да", "True", "False"))
                        values.Add("Семеношение", IIf(cmbox_Семеношение.SelectedItem.ToString = "да", "True", "False"))
                        values.Add("Количество", txtbox_Количество.Text)
                    Else
                    End If
                    ' Boolean columns are written as literal True/False, and every other column
                    ' gets a "?". For mode 2 this gives "SET Аттестация=True, Семеношение=False,
                    ' Количество=?" followed by the WHERE clause.
                    cmndText = String.Join(", ", (From obj As KeyValuePair(Of String, String) In values Select If(obj.Value = "True" OrElse obj.Value = "False", String.Format("{0}={1}", obj.Key, obj.Value), obj.Key & "=?")).ToList)
                    cmndText = String.Format("UPDATE {0} SET {1} {2}", tbl_Name, cmndText, whereText)
                    cmd.CommandText = cmndText
                    cmd.Parameters.Clear()
                    ' The same filter drops the literal True/False values, so the parameters are
                    ' the one quantity and then the six key values, matching the placeholders in
                    ' order.
                    m_ДобавитьПараметры(cmd, From obj As KeyValuePair(Of String, String) In values Where obj.Value <> "True" AndAlso obj.Value <> "False" Select obj.Value)
                    m_ДобавитьПараметры(cmd, whereValues)
                    cmd.ExecuteNonQuery()
                    tran.Commit()
                Else

                    cmndText &= whereText
                    cmd.CommandText = cmndText
                    cmd.Parameters.Clear()
                    m_ДобавитьПараметры(cmd, whereValues)
                    ' The count covers the new key, so it runs before any delete. ExecuteScalar's
                    ' Object result is converted implicitly to Integer.
                    rowNotUniqueName = cmd.ExecuteScalar
                    If rowNotUniqueName > 0 Then
                        MsgBox("Такая запись уже существует!", MsgBoxStyle.Exclamation, "НЕ сохранено")
                        ' Only a SELECT has run on the transaction at this point, so nothing has
                        ' been written.
                        Return False
                    Else
                        ' A changed key is stored as delete-then-insert. The old row is identified
                        ' by the selected grid row's cells, not by the edited form fields.
                        If Not modeSave Then
                            Dim values_dictionary_d As New Dictionary(Of String, Integer)

                            values_dictionary_d.Add("НаименованиеУчЛесничества", 6)
                            values_dictionary_d.Add("Урочище", 7)
                            values_dictionary_d.Add("Квартал", 8)
                            values_dictionary_d.Add("Выделы", 9)

                            cmndText = " WHERE КодСубъектаРФ=? AND КодЛесничества=?"
                            Dim deleteValues As New List(Of String)
                            deleteValues.Add(codeSubject)
                            deleteValues.Add(cd_Les_)

                            If modeF = "1" Then
                                ' Cells 2 and 4 supply the stored codes, unlike cells 5 and 11,
                                ' which hold the displayed names.
                                values_dictionary_d.Add("КодОбъектаЛС", 2)
                            ElseIf modeF = "2" Then
                                values_dictionary_d.Add("КодПороды", 4)
                            End If

                            For Each pair As KeyValuePair(Of String, Integer) In values_dictionary_d
                                cmndText &= String.Format(" AND {0}=?", pair.Key)
                                deleteValues.Add(Me.refMain_.dtGrid.SelectedRows(0).Cells(pair.Value).Value.ToString)
                            Next

                            cmndText = String.Format("DELETE FROM {0} {1}", tbl_Name, cmndText)
                            cmd.CommandText = cmndText
                            cmd.Parameters.Clear()
                            m_ДобавитьПараметры(cmd, deleteValues)
                            cmd.ExecuteNonQuery()
                        End If

                        If modeF = "1" Then
                            columnText &= ", Площадь"
                            valueText &= ", ?"
                            insertValues.Add(txtbox_Площадь.Text)
                        ElseIf modeF = "2" Then
                            columnText &= ", Аттестация" & ", Семеношение" & ", Количество"
                            ' As in the UPDATE, the two yes/no values go in as literals, so only
                            ' Количество adds a parameter. Mode 1 likewise adds a single Площадь
                            ' parameter, giving eight columns and eight "?" in total.
                            valueText &= ", " & IIf(cmbox_Аттестация.SelectedItem.ToString = "да", "True", "False") & ", " & IIf(cmbox_Семеношение.SelectedItem.ToString = "да", "True", "False") & ", ?"
                            insertValues.Add(txtbox_Количество.Text)
                        Else
                        End If

                        cmndText = String.Format("INSERT INTO {0} ({1}) VALUES ({2})", tbl_Name, columnText, valueText)
                        cmd.CommandText = cmndText
                        cmd.Parameters.Clear()
                        m_ДобавитьПараметры(cmd, insertValues)
                        cmd.ExecuteNonQuery()
                        ' The delete (on a key change) and the insert are committed together.
                        tran.Commit()
                    End If
                End If

                'Подтвердили транзакцию. Очищаем таблицу, перерисовываем, и перепоказываем таблицу
                Me.refMain_.m_ДаннВТаблицу()
                ' Called only after a commit, in this order on the owner form, and then followed
                ' by m_найтиИндекс with the key values just written.
                Me.refMain_.m_Фильтры(0)
                Me.refMain_.m_ОформлениеТаблицы()

                'сохранить строку индекса таблицы DataGridView после добавления
                If modeF = "1" Then
                    Me.refMain_.m_найтиИндекс(modeF, cd_Les_, _
                                           cmbox_Объект.SelectedItem(0).ToString, _
                                           "", _
                                           cmbox_УчЛесво.SelectedItem(3).ToString,
                                           txtbox_Урочище.Text, _
                                           txtbox_Квартал.Text, _
                                           txtbox_Выдел.Text)
                Else
                    Me.refMain_.m_найтиИндекс(modeF, cd_Les_, _
                                           "", _
                                           cmbox_Порода.SelectedItem(0).ToString, _
                                           cmbox_УчЛесво.SelectedItem(3).ToString,
                                           txtbox_Урочище.Text, _
                                           txtbox_Квартал.Text, _
                                           txtbox_Выдел.Text)
                End If

                'закрытия окна и обновления данных
                If Not modeSave Then Me.Close()

            Catch ex As Exception
                ' Undoes everything run on the transaction so far; the method then returns False,
                ' so no success message appears.
                tran.Rollback()
                MsgBox("Ошибка при обновлении данных: " & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Ошибка")
                Return False
            Finally
            End Try
        End Using
        'Отключились от БД. Выполнили комманду.
        Return True
    End Function

    ''' <summary>
    ''' Appends one positional parameter per value, in sequence. The "?" name plays no part in OleDb
    ''' binding, and Nothing is sent as an empty string.
    ''' </summary>
    Private Shared Sub m_ДобавитьПараметры(ByVal cmd As OleDbCommand, ByVal values As IEnumerable(Of String))
        For Each value As String In values
            cmd.Parameters.AddWithValue("?", If(value, ""))
        Next
    End Sub
#End Region

#Region "m_НайтиВсеControl"
    ''' <summary>
    ''' Walks the control tree depth-first and adds every control whose runtime type is exactly
    ''' ctrlType (subclasses do not match). It fills and returns the same list it was given, and
    ''' returns it unchanged for a Nothing parent.
    ''' </summary>
    Public Shared Function m_НайтиВсеControl(ByVal list As List(Of Control), ByVal parent As Control, ByVal ctrlType As System.Type) As List(Of Control)
        If parent Is Nothing Then Return list
        If parent.GetType Is ctrlType Then list.Add(parent)
        For Each child As Control In parent.Controls
            m_НайтиВсеControl(list, child, ctrlType)
        Next
        Return list
    End Function
#End Region

    Private Sub btn_Exit_Click(sender As System.Object, e As System.EventArgs) Handles btn_Exit.Click
        ' Closing raises FormClosed, which drops the district table and still sends the current
        ' field values to the owner.
        Me.Close()
    End Sub
End Class
