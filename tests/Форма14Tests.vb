Imports System.Reflection

''' <summary>Форма 14: кнопки Добавить, Редактировать и Удалить таблицы ввода, окно frmAdd и его сохранение.</summary>
Public Class Форма14Tests

    ''' <summary>
    ''' The main window is kept in a field so each test can close it after its table.
    ''' </summary>
    Private окно As frmMain

    ''' <summary>Открывает таблицу ввода формы 14 (организация подтверждена) на лесничестве и вкладке (10 или 20).</summary>
    Private Function Таблица(ByVal лесничество As Integer, ByVal вкладка As Integer) As frmContracts
        окно = Запустить("14")
        окно.btn_Подтвердить.PerformClick()
        окно.btn_Ввод.PerformClick()
        ' This is the entry form opened by Ввод. After the forestry and tab are chosen, the
        ' filters and table styling are applied explicitly.
        Dim т = Application.OpenForms.OfType(Of frmContracts)().First()
        т.cmbox_Лесничество.SelectedIndex = лесничество
        т.cmbox_Вкладки_14.SelectedIndex = вкладка
        т.m_Фильтры(0)
        т.m_ОформлениеТаблицы()
        Return т
    End Function

    ''' <summary>Нажимает кнопку таблицы и, пока открыт её диалог frmAdd, заполняет поля, проверяет и сохраняет их кодом окна (без сообщения об успехе);
    ''' без записать диалог закрывается несохранённым.</summary>
    Private Function Сохранить(ByVal кнопка As Button, ByVal заполнить As Action(Of frmAdd), Optional ByVal записать As Boolean = True) As Boolean
        ' These are set inside the timer callback and read after the click returns.
        Dim итог As Boolean = False, ошибка As Exception = Nothing
        ' PerformClick does not return while frmAdd is open. A WinForms timer ticking every 50 ms
        ' therefore fills, saves and closes the dialog from inside that wait.
        Dim таймер As New Timer With {.Interval = 50}
        AddHandler таймер.Tick, Sub()
                                    ' Until frmAdd appears, the tick does nothing. The timer stops
                                    ' first so it does not fire again while the callback runs.
                                    Dim f = Application.OpenForms.OfType(Of frmAdd).FirstOrDefault()
                                    If f Is Nothing Then Return
                                    таймер.Stop()
                                    ' An exception raised in the tick is kept here and rethrown
                                    ' after the click returns.
                                    Try
                                        заполнить(f)
                                        итог = записать AndAlso Вызвать(f, "m_ПроверкаДанных") AndAlso Вызвать(f, "m_СохранитьДанные")
                                    Catch ex As Exception
                                        ошибка = ex
                                    End Try
                                    ' The dialog is closed in every case, which lets PerformClick
                                    ' return.
                                    f.Close()
                                End Sub
        таймер.Start()
        кнопка.PerformClick()
        таймер.Dispose()
        ' Rethrowing here makes a failure inside the dialog fail the test itself.
        If ошибка IsNot Nothing Then Throw ошибка
        Return итог
    End Function

    Private Shared Function Вызвать(ByVal f As frmAdd, ByVal метод As String) As Boolean
        ' The check and save methods are not public. The Object that Invoke returns is converted
        ' to Boolean on return.
        Return GetType(frmAdd).GetMethod(метод, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
    End Function

    Private Shared Function Выбранная(ByVal т As frmContracts, ByVal колонка As String) As String
        ' Reads the first selected grid row and throws if none is selected.
        Return т.dtGrid.SelectedRows(0).Cells(колонка).Value.ToString
    End Function

    <Fact>
    Public Sub Добавить_объект_и_плюсовое_дерево_пишет_в_базу_и_выделяет_строку()
        ' Tab index 0 writes to Данные_14ГЛР, and tab index 1 below writes to Данные_14ГЛР_Плюс.
        Dim т = Таблица(1, 0)
        Assert.True(Сохранить(т.btn_Добавить, Sub(f)
                                                  f.cmbox_Объект.SelectedIndex = 1
                                                  f.cmbox_УчЛесво.SelectedIndex = 0
                                                  f.txtbox_Урочище.Text = "Бор"
                                                  f.txtbox_Квартал.Text = "12"
                                                  f.txtbox_Выдел.Text = "3"
                                                  f.txtbox_Площадь.Text = "4"
                                              End Sub))
        ' On this tab the НаимПороды column is painted Silver.
        Assert.Equal(Drawing.Color.Silver, т.dtGrid.Columns("НаимПороды").DefaultCellStyle.BackColor)
        Dim лесничество As String = т.cmbox_Лесничество.SelectedValue.ToString
        ' The dialog's Выдел field is stored in the Выделы column, and exactly one matching record
        ' is written.
        Assert.Equal(1, CInt(Значение("SELECT Count(*) FROM Данные_14ГЛР WHERE КодЛесничества='" & лесничество & "' AND Урочище='Бор' AND Квартал='12' AND Выделы='3' AND Площадь=4")))
        ' The newly added record becomes the selected grid row.
        Assert.Equal("Бор", Выбранная(т, "Урочище"))

        т.cmbox_Вкладки_14.SelectedIndex = 1
        т.m_Фильтры(0)
        т.m_ОформлениеТаблицы()
        Assert.True(Сохранить(т.btn_Добавить, Sub(f)
                                                  f.cmbox_Порода.SelectedIndex = 2
                                                  f.cmbox_Аттестация.SelectedIndex = 1
                                                  f.txtbox_Квартал.Text = "7"
                                                  f.txtbox_Выдел.Text = "8"
                                                  f.txtbox_Количество.Text = "5"
                                              End Sub))
        ' Аттестация index 1 is stored as True and Семеношение as False, and the grid shows the
        ' flag as "да".
        Assert.Equal(1, CInt(Значение("SELECT Count(*) FROM Данные_14ГЛР_Плюс WHERE Квартал='7' AND Выделы='8' AND Количество=5 AND Аттестация=True AND Семеношение=False")))
        Assert.Equal("да", Выбранная(т, "Аттестация"))
        т.Close()
        окно.Close()
    End Sub

    <Fact>
    Public Sub Редактировать_меняет_площадь_на_месте_а_ключ_заменой_записи()
        Dim т = Таблица(0, 0)
        Сохранить(т.btn_Добавить, Sub(f)
                                      f.txtbox_Квартал.Text = "1"
                                      f.txtbox_Выдел.Text = "2"
                                      f.txtbox_Площадь.Text = "3"
                                  End Sub)
        ' Changing only Площадь updates the existing record in place.
        Assert.True(Сохранить(т.btn_Редактировать, Sub(f) f.txtbox_Площадь.Text = "6"))
        Assert.Equal(6.0, CDbl(Значение("SELECT Площадь FROM Данные_14ГЛР WHERE Квартал='1'")))
        Dim тольконеважные As Object = Nothing
        Сохранить(т.btn_Редактировать, Sub(f)
                                           f.cmbox_УчЛесво.SelectedIndex = -1
                                           тольконеважные = GetType(frmAdd).GetMethod("m_ИзмТолькоНеВажныеЧасти", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {False})
                                       End Sub, False)
        ' Clearing the district forestry counts as a key change, so m_ИзмТолькоНеВажныеЧасти
        ' returns False; the dialog is closed unsaved.
        Assert.False(тольконеважные)
        ' Changing Квартал replaces the record. The table still holds one row, now under 9, with
        ' Площадь 6 carried over, and that row is selected.
        Assert.True(Сохранить(т.btn_Редактировать, Sub(f) f.txtbox_Квартал.Text = "9"))
        Assert.Equal(1, CInt(Значение("SELECT Count(*) FROM Данные_14ГЛР")))
        Assert.Equal(6.0, CDbl(Значение("SELECT Площадь FROM Данные_14ГЛР WHERE Квартал='9'")))
        Assert.Equal("9", Выбранная(т, "Квартал"))
        т.Close()
        окно.Close()
    End Sub

    <Fact>
    Public Sub Удалить_убирает_выбранную_запись()
        Dim т = Таблица(0, 1)
        For Each выдел In {"1", "2"}
            Сохранить(т.btn_Добавить, Sub(f)
                                          f.txtbox_Квартал.Text = "5"
                                          f.txtbox_Выдел.Text = выдел
                                          f.txtbox_Количество.Text = "1"
                                      End Sub)
        Next
        ' After two adds exactly one row is selected, the last one added (Выдел 2).
        Assert.Equal(1, т.dtGrid.SelectedRows.Count)
        Assert.Equal("2", Выбранная(т, "Выделы"))
        Сохранить(т.btn_Добавить, Sub(f) f.txtbox_Квартал.Text = "5", False)
        ' An add closed without saving leaves the selection where it was.
        Assert.Equal("2", Выбранная(т, "Выделы"))
        т.btn_УдалитьЗапись.PerformClick()
        ' Delete removes only the selected record, leaving Выдел 1.
        Assert.Equal(1, CInt(Значение("SELECT Count(*) FROM Данные_14ГЛР_Плюс")))
        Assert.Equal(1, CInt(Значение("SELECT Count(*) FROM Данные_14ГЛР_Плюс WHERE Выделы='1'")))
        Assert.Equal(1, т.dtGrid.Rows.Count)
        ' The remaining row becomes the selected one.
        Assert.Equal("1", Выбранная(т, "Выделы"))
        т.Close()
        окно.Close()
    End Sub

    <Fact>
    Public Sub Кнопки_записей_скрыты_на_итоговом_разделе_до_сброса_фильтров()
        ' On tab index 2 the add button is hidden until the filters are reset.
        Dim т = Таблица(0, 2)
        Assert.False(т.btn_Добавить.Visible)
        т.btn_СброситьФильтры.PerformClick()
        Assert.True(т.btn_Добавить.Visible)
        т.Close()
        окно.Close()
    End Sub

End Class
