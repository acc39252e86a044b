Imports System.Windows.Forms

''' <summary>
''' Main window that checks the configured номерГЛР against dict_Заголовок on load, fills the title
''' labels, checks the working folders, reads the entry settings and dictionaries, and fills the
''' region, forestry and period combo boxes. Its buttons then act on the current combo selections:
''' confirming or clearing the entry, importing a database, exporting the Excel form, building a
''' transfer file, opening the contract form and refreshing the dictionaries. Most data-changing
''' handlers call m_ПересчитатьСуммы before or after their main step so stored totals stay current.
''' Closing the form recalculates sums again, deletes the error file and compacts the database. A
''' failure during Load shows a message and closes the form.
''' </summary>
Public Class frmMain

    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Sums are recalculated before any check, so this runs even when the form then closes
            ' because номерГЛР is unknown.
            m_ПересчитатьСуммы()
            
            'проверка наличия таблицы в файле dict_Заголовок
            If Not dict_Заголовок.Keys.ToList.Contains(номерГЛР_безООПТ) Then
                MsgBox("Указанный в параметрах номерГЛР " & номерГЛР & " неизвестен! Исправьте.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "НЕПРАВИЛЬНО!")
                Me.Close()
                ' Me.Close does not end the handler, so Exit Sub is needed to keep the rest of
                ' Load from running on a closing form.
                Exit Sub
            End If

            Me.Text = appProject & " - Главная"
            lbl_InfoTech.Text = appInfoTech

            Dim strНазваниеГЛР As String = ""
            ' The check above guarantees the key exists, so TryGetValue fills the name and the ""
            ' default only matters if that check is removed.
            dict_Заголовок.TryGetValue(номерГЛР_безООПТ, strНазваниеГЛР)

            lbl_Приказ.Text = strПриказ
            lbl_НазваниеПрограммы.Text = strНазваниеПр
            lbl_ПояснениеКЗаголовку.Text = strПояснениеКЗаголовку
            lbl_ПолноеНазвание.Text = "«" + strНазваниеГЛР + "»"

            ' лесничество / ООПТ
            lbl_LesnName.Text = IIf(номерГЛР.Contains("_ООПТ"), "ООПТ", "Лесничество")

            ' текст ремарки
            lbl_Remark.Text = String.Format("Внимание! Если данные вводятся  или объединяются в субъекте РФ, то в списке «{0}» выбирается пункт «(Все)»",
                                            IIf(номерГЛР.Contains("_ООПТ"), "ООПТ", "Лесничество"))
            ' текст описания импорта

            lbl_Msg_Imp.Text = String.Format("При объединении данных в одну базу (загрузка {0} в сводную базу по субъекту) или при  переходе на новую версию",
                                             IIf(номерГЛР.Contains("_ООПТ"), "ООПТ", "лесничеств"))

            ' A False result closes the form quietly, without the error box that the Catch blocks
            ' show.
            If Not m_ПроверкаСуществНеобхПапок() Then Me.Close() : Exit Sub

            ' Failures are raised as MyException so the first Catch shows the message and closes
            ' the form.
            If Not m_ВзятьИнфоВход(КодСубъекта, КодЛесничества) Then Throw New MyException("Не могу взять входные настройки!")
            If Not m_ВзятьСловари() Then Throw New MyException("Не могу взять словари!")
            m_ОбновлениеСписковСубЛесн(Me.cmbox_СубъектРФ, Me.cmbox_Лесничество, Me.cmbox_ПериодОтчета, 0, 4)
            ' Editing controls are enabled only when both the region code and the forestry code
            ' are set.
            m_ДоступнФормы(КодСубъекта <> "" And КодЛесничества <> "")


            ' Builds one table name per header key with "_ООПТ" removed, so a key "14_ООПТ" gives
            ' "Данные_14ГЛР". The list is appended to, not reset, so it relies on Load running
            ' once.
            For Each item In dict_Заголовок.Keys.ToList
                listTables.Add("Данные_" & item.Replace("_ООПТ", "") & "ГЛР")
            Next
            ' The extra table "Данные_14ГЛР_Плюс" is added only when номерГЛР has no "ООПТ".
            If Not номерГЛР.Contains("ООПТ") Then listTables.Add("Данные_14ГЛР_Плюс")
            
        Catch myEx As MyException
            ' Both Catch branches show the message and close, so the form is not left open after a
            ' failed Load.
            MsgBox(myEx.Message, MsgBoxStyle.Exclamation, "Error")
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error")
            Me.Close()
        End Try
    End Sub

    Private Sub ChangeViewMainForm(ByVal param As Boolean)
        Dim cStyle As ColumnStyle = TableLayoutPanel7.ColumnStyles(2)
        ' Column 2 of TableLayoutPanel7 is either 16.67 percent wide or absolute 0, which hides it
        ' without removing controls.
        cStyle.SizeType = CType(IIf(param, SizeType.Percent, SizeType.Absolute), SizeType)
        cStyle.Width = CSng(IIf(param, 16.67, 0))
        ' ColumnStyle is a reference type, so the changes above already apply to the panel's
        ' style, and clearing the local has no effect on it.
        cStyle = Nothing
    End Sub

    ''' <summary>
    ''' The same list refresh as in Load, but with 1 instead of 0 as the fourth argument. It fires
    ''' on any index change, including ones made in code.
    ''' </summary>
    Private Sub cmbox_СубъектРФ_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbox_СубъектРФ.SelectedIndexChanged
        m_ОбновлениеСписковСубЛесн(Me.cmbox_СубъектРФ, Me.cmbox_Лесничество, Me.cmbox_ПериодОтчета, 1, 4)
    End Sub

    Private Sub btn_Выход_Click(sender As System.Object, e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub btn_Подтвердить_Click(sender As System.Object, e As System.EventArgs) Handles btn_Подтвердить.Click
        ' The chosen codes are stored through ИзменитьВход and then read back, so КодСубъекта and
        ' КодЛесничества match what was saved.
        If Not String.IsNullOrEmpty(cmbox_СубъектРФ.Text) Then
            ИзменитьВход(True, cmbox_СубъектРФ.SelectedValue.ToString, cmbox_Лесничество.SelectedValue.ToString)
            m_ВзятьИнфоВход(КодСубъекта, КодЛесничества)
        End If
    End Sub

    Private Sub btn_Изменить_Click(sender As System.Object, e As System.EventArgs) Handles btn_Изменить.Click, btn_ОчиститьВсе.Click
        ' Both buttons share this handler. The sender's Tag tells ОчиститьВход what to clear, and
        ' a False result stops the handler before anything is re-read.
        If Not ОчиститьВход(sender.Tag) Then Exit Sub
        ' btn_ОчиститьВсе carries Tag "8". After clearing, the settings and lists are not re-read,
        ' unlike btn_Изменить.
        If sender.tag <> 8 Then
            m_ВзятьИнфоВход(КодСубъекта, КодЛесничества)
            m_ОбновлениеСписковСубЛесн(Me.cmbox_СубъектРФ, Me.cmbox_Лесничество, Me.cmbox_ПериодОтчета, 0, 4)
            ' After re-reading the lists, the first reporting period is selected.
            cmbox_ПериодОтчета.SelectedIndex = 0
        End If
    End Sub


#Region "Импорт Экспорт"
    Private Sub btn_ВзятьБВОИП24_Click(sender As Object, e As EventArgs)
        ' A forestry of "(Все)" is passed as "*", so every forestry of the chosen region is taken.
        Me.Cursor = Cursors.WaitCursor
        Взять6ОИП(cmbox_СубъектРФ.SelectedValue.ToString,
                                             IIf(cmbox_Лесничество.Text = "(Все)", "*", cmbox_Лесничество.SelectedValue.ToString))
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires only on a user choice, so setting SelectedIndex in code does
    ''' not call ВводПериодОтчета.
    ''' </summary>
    Private Sub cmbox_ПериодОтчета_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cmbox_ПериодОтчета.SelectionChangeCommitted
        ВводПериодОтчета(cmbox_ПериодОтчета.SelectedValue.ToString)
    End Sub

    Private Sub btn_Экспорт_Click(sender As Object, e As EventArgs) Handles btn_Экспорт.Click
        Me.Cursor = Cursors.AppStarting
        ' Sums are recalculated first so the Excel report reflects the latest edits.
        m_ПересчитатьСуммы()
        L_Отчёты.L_Форма_RALROLIA()
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub btn_Пересылка_Click(sender As Object, e As EventArgs) Handles btn_Пересылка.Click
        ' Sums are recalculated first so the transfer file carries current totals.
        m_ПересчитатьСуммы()
        СоздатьПересФайл(cmbox_СубъектРФ.Text, cmbox_Лесничество.Text, cmbox_ПериодОтчета.Text)
    End Sub
#End Region


    Private Sub btn_Ввод_Click(sender As Object, e As EventArgs) Handles btn_Ввод.Click
        ' modeForm 0 is set before Show. Show is modeless, so the main form stays usable while the
        ' contract form is open.
        Dim d As New frmContracts
        d.modeForm = 0

        d.Show()
    End Sub

    Private Sub btn_ДогСервитут_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub btn_ДогИзыск_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub btn_Выход_Click_1(sender As Object, e As EventArgs) Handles btn_Выход.Click
        Me.Close()
    End Sub

    Private Sub btn_Итоги_Click(sender As Object, e As EventArgs)

    End Sub


    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Errors during closing are swallowed so they never stop the form from closing.
            m_ПересчитатьСуммы()
            ' The error file is deleted before the database is compacted. If the deletion throws,
            ' the empty Catch means СжатьБазу is skipped.
            deleteFileTXT(fileErrors)
            СжатьБазу()
        Catch ex As Exception
        End Try
    End Sub


    Private Sub btn_Импорт_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        Me.Cursor = Cursors.WaitCursor
        Взять6ОИП(cmbox_СубъектРФ.SelectedValue.ToString,
                 IIf(cmbox_Лесничество.Text = "(Все)", "*", cmbox_Лесничество.SelectedValue.ToString))
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btn_Импорт_Click_1(sender As Object, e As EventArgs) Handles btn_Импорт.Click
        Me.Cursor = Cursors.WaitCursor
        ИмпортБД(cmbox_СубъектРФ.SelectedValue.ToString, IIf(cmbox_Лесничество.Text = "(Все)", "*", cmbox_Лесничество.SelectedValue.ToString))
        m_ПересчитатьСуммы()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btn_ОбновитьСловари_Click(sender As Object, e As EventArgs) Handles btn_ОбновитьСловари.Click
        Me.Cursor = Cursors.WaitCursor
        ' Dictionaries are refreshed and then re-read. If the read fails, the combo lists are
        ' still rebuilt.
        m_ОбновитьСловари()
        If Not m_ВзятьСловари() Then MsgBox("Не могу взять словари!", MsgBoxStyle.Exclamation, "Error")
        m_ОбновлениеСписковСубЛесн(Me.cmbox_СубъектРФ, Me.cmbox_Лесничество, Me.cmbox_ПериодОтчета, 0, 4)
        Me.Cursor = Cursors.Default
    End Sub

End Class
