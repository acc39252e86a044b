''' <summary>
''' Drives the data-entry window through the main window the way a user does, then checks both the
''' grid and the database behind it. Each test starts a fresh base with Запустить, confirms the
''' organisation and opens the entry form through ОткрытьВвод. It then edits either grid cells or
''' rows of the shared ds table Данные that Строка finds. The later checks depend on closing the
''' entry form first: values are read back from the Данные_&lt;n&gt;ГЛР tables with Значение, or
''' from ds after Перезапустить reopens the same base.
''' </summary>
Public Class ВводДанныхTests

    ''' <summary>Подтверждает организацию (лесничество по индексу, 0 - первое в списке) и открывает ввод данных.</summary>
    Private Function ОткрытьВвод(ByVal окно As frmMain, Optional ByVal лесничество As Integer = 0) As frmContracts
        ' Confirm is pressed only while it is still enabled. On a base whose organisation is
        ' already confirmed, the forestry index argument has no effect and the earlier choice
        ' stays.
        If окно.btn_Подтвердить.Enabled Then
            окно.cmbox_Лесничество.SelectedIndex = лесничество
            окно.btn_Подтвердить.PerformClick()
        End If
        окно.btn_Ввод.PerformClick()
        ' DoEvents lets the form opened by the click finish loading before it is looked up among
        ' the open forms. First throws if no frmContracts is open.
        Application.DoEvents()
        Return Application.OpenForms.OfType(Of frmContracts)().First()
    End Function

    ''' <summary>Строка данных по коду (КодВидыМероприятий, КодВидаРубок, НаименованиеУчЛесничества) в лесничестве.</summary>
    Private Function Строка(ByVal столбец As String, ByVal код As String, Optional ByVal лесн As String = "01") As DataRow
        ' The filter is built by string formatting, so the column and code must not contain
        ' quotes. Index 0 throws when nothing matches, and the first match is taken when several
        ' rows match.
        Return ds.Tables("Данные").Select(String.Format("{0}='{1}' AND КодЛесничества='{2}'", столбец, код, лесн))(0)
    End Function

    ''' <summary>
    ''' Each case gives the form number, the forestry index to confirm and the one panel expected to
    ''' be visible. Form 4 expects none of the five panels.
    ''' </summary>
    <Theory>
    <InlineData("9", 0, "Panel_9")>
    <InlineData("15", 0, "Panel_15")>
    <InlineData("16", 1, "Panel_16")>
    <InlineData("4", 1, "")>
    <InlineData("8", 0, "Panel_8")>
    <InlineData("14", 0, "Panel1")>
    Public Sub Ввод_открывает_строки_формы_с_её_фильтром(ByVal номер As String, ByVal лесничество As Integer, ByVal панель As String)
        Dim окно = Запустить(номер)
        Dim ввод = ОткрытьВвод(окно, лесничество)
        ' Form 14 alone is expected to open with an empty grid; every other case must show at
        ' least one row.
        Assert.Equal(номер <> "14", ввод.dtGrid.Rows.Count > 0)
        For Each имя In {"Panel_9", "Panel_15", "Panel_16", "Panel_8", "Panel1"}
            ' Find searches nested controls. Index 0 assumes every listed panel exists on the
            ' form, so a missing one throws instead of failing the assertion.
            Assert.Equal(имя = панель, ввод.Controls.Find(имя, True)(0).Visible)
        Next
        ' When a forestry other than the first is confirmed, ds Данные must hold only rows
        ' carrying the confirmed КодЛесничества.
        If лесничество > 0 Then Assert.True(ds.Tables("Данные").Select("КодЛесничества<>'" & КодЛесничества & "'").Length = 0)
        ввод.Close()
        окно.Close()
    End Sub

    <Fact>
    Public Sub Введённое_сохраняется_при_закрытии_и_есть_после_перезапуска()
        Dim окно = Запустить("9")
        Dim ввод = ОткрытьВвод(окно)
        Dim строк As Integer = ввод.dtGrid.Rows.Count
        ввод.cmbox_ПравоПользования.SelectedIndex = 1
        ввод.m_Фильтры(0)
        ' Choosing right-of-use index 1 and applying the filters must leave at least one row and
        ' fewer than before. btn_Break_Pol then brings back the full count.
        Assert.InRange(ввод.dtGrid.Rows.Count, 1, строк - 1)
        ввод.btn_Break_Pol.PerformClick()
        Assert.Equal(строк, ввод.dtGrid.Rows.Count)
        ввод.dtGrid.Rows(0).Cells("Древесина").Value = 12.5
        ввод.Close()
        окно.Close()
        ' On a fresh base the 12.5 typed into the first row is the whole Древесина sum once the
        ' form is closed, so closing is what writes the grid to the base.
        Assert.Equal(12.5, CDbl(Значение("SELECT Sum(Древесина) FROM Данные_9ГЛР")))

        окно = Перезапустить()
        ввод = ОткрытьВвод(окно)
        ' After a restart the table reloaded by the entry form carries the same sum, so the value
        ' was read back from the base.
        Assert.Equal(12.5, CDbl(ds.Tables("Данные").Compute("Sum(Древесина)", "")))
        ввод.Close()
        окно.Close()
    End Sub

    <Fact>
    Public Sub Обнулённые_данные_удаляются_из_базы()
        Dim окно = Запустить("9")
        Dim ввод = ОткрытьВвод(окно)
        ввод.dtGrid.Rows(0).Cells("Древесина").Value = 3
        ввод.Close()
        ввод = ОткрытьВвод(окно)
        ввод.dtGrid.Rows(0).Cells("Древесина").Value = 0
        ввод.Close()
        ' A value saved as 3 and then set back to 0 leaves no row at all in Данные_9ГЛР; the
        ' zeroed row is deleted rather than kept.
        Assert.Equal(0, CInt(Значение("SELECT Count(*) FROM Данные_9ГЛР")))
        окно.Close()
    End Sub

    <Fact>
    Public Sub Сброс_фильтров_формы_4_возвращает_первое_лесничество()
        Dim окно = Запустить("4")
        Dim ввод = ОткрытьВвод(окно)
        ввод.cmbox_Лесничество.SelectedIndex = 1
        ввод.m_Фильтры(0)
        ' Forestry index 1 in the entry form's own filter is shown by name in lbl_Lesn.
        Assert.Equal("Речное лесничество", ввод.lbl_Lesn.Text)
        ввод.btn_СброситьФильтры.PerformClick()
        Assert.Equal("Горное лесничество", ввод.lbl_Lesn.Text)
        ' After the reset, every grid row must carry forestry code 01, the first forestry.
        Assert.All(ввод.dtGrid.Rows.Cast(Of DataGridViewRow), Sub(r) Assert.Equal("01", r.Cells("КодЛесничества").Value))
        ввод.Close()
        окно.Close()
    End Sub

    <Fact>
    Public Sub Сброс_фильтров_оставляет_правку_в_её_строке()
        Dim окно = Запустить("15")
        Dim ввод = ОткрытьВвод(окно)
        ввод.cmbox_Лесничество.SelectedIndex = 1
        ввод.m_Фильтры(0)
        With ввод.dtGrid
            ' Makes the ОбъёмУстан cell of activity 021, within the filtered forestry, the current
            ' cell.
            .CurrentCell = .Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("КодВидыМероприятий").Value = "021").Cells("ОбъёмУстан")
            ' The edit is left open and only marked dirty, not committed, so the reset must take
            ' the typed value into the row being edited.
            .BeginEdit(True)
            .EditingControl.Text = "7"
            .NotifyCurrentCellDirty(True)
        End With
        ввод.btn_СброситьФильтры.PerformClick()
        ' The 7 must land in the forestry 02 row of activity 021, the forestry picked at index 1.
        Assert.Equal(7.0, CDbl(Строка("КодВидыМероприятий", "021", "02")("ОбъёмУстан")))
        ' It is also the only non-zero ОбъёмУстан in the table, so the reset did not copy it into
        ' another row.
        Assert.Single(ds.Tables("Данные").Select("ОбъёмУстан<>0"))
        ввод.Close()
        окно.Close()
    End Sub

    <Fact>
    Public Sub Итоги_формы_15_считаются_из_строк()
        Dim окно = Запустить("15")
        Dim ввод = ОткрытьВвод(окно)
        ' Values go straight into the ds rows of forestry 01, bypassing the grid. Codes 020 and
        ' 010 also get values that the recount must overwrite.
        For Each п In {({"021", 2}), ({"022", 3}), ({"030", 4}), ({"020", 1}), ({"010", 1})}
            Строка("КодВидыМероприятий", п(0))("ОбъёмУстан") = п(1)
        Next
        ввод.Close()
        m_ПересчитатьСуммы()
        ' After m_ПересчитатьСуммы, 020 holds 021 + 022 = 2 + 3 = 5 in place of its entered 1.
        Assert.Equal(5.0, CDbl(Значение("SELECT ОбъёмУстан FROM Данные_15ГЛР WHERE КодЛесничества='01' AND КодВидыМероприятий='020'")))
        ' 010 holds 2 + 3 + 4 = 9 from the three detail codes, in place of its entered 1.
        Assert.Equal(9.0, CDbl(Значение("SELECT ОбъёмУстан FROM Данные_15ГЛР WHERE КодЛесничества='01' AND КодВидыМероприятий='010'")))
        окно.Close()
    End Sub

    <Fact>
    Public Sub Итоги_формы_8_по_категории_3_и_строкам()
        Dim окно = Запустить("8")
        Dim ввод = ОткрытьВвод(окно)
        Строка("КодВидаРубок", "111")("РЛОбъёмХвСосна") = 2
        Строка("КодВидаРубок", "211")("РЛОбъёмХвСосна") = 3
        ввод.Close()
        ' Right after Close and before any recount, category-3 row 311 already holds 111 + 211 = 2
        ' + 3 = 5 pine volume.
        Assert.Equal(5.0, CDbl(Значение("SELECT РЛОбъёмХвСосна FROM Данные_8ГЛР WHERE КодЛесничества='01' AND КодВидаРубок='311'")))
        m_ПересчитатьСуммы()
        ' The recount fills row totals: РЛОбъёмВсего of 111 equals its only non-zero volume, 2.
        Assert.Equal(2.0, CDbl(Значение("SELECT РЛОбъёмВсего FROM Данные_8ГЛР WHERE КодЛесничества='01' AND КодВидаРубок='111'")))
        ' The conifer subtotal of row 311 comes out at 5, from its pine volume of 5.
        Assert.Equal(5.0, CDbl(Значение("SELECT РЛОбъёмХвИтого FROM Данные_8ГЛР WHERE КодЛесничества='01' AND КодВидаРубок='311'")))
        окно.Close()
    End Sub

    <Fact>
    Public Sub Итоги_формы_4_по_лесничеству()
        Dim окно = Запустить("4")
        Dim ввод = ОткрытьВвод(окно)
        ' Rows of forestry 01 are sorted by name. The test relies on ' ИТОГО', with its leading
        ' space, sorting first and the next two rows being district forestries.
        Dim строки = ds.Tables("Данные").Select("КодЛесничества='01'", "НаименованиеУчЛесничества")
        строки(0)("РеквизитМатНомер") = "1"
        строки(1)("Площадь") = 100
        строки(2)("Площадь") = 50
        ввод.Close()
        m_ПересчитатьСуммы()
        ' The ИТОГО row's Площадь becomes 100 + 50 = 150 from the two district rows.
        Assert.Equal(150.0, CDbl(Значение("SELECT Площадь FROM Данные_4ГЛР WHERE КодЛесничества='01' AND НаименованиеУчЛесничества=' ИТОГО'")))
        окно.Close()
    End Sub

    ''' <summary>
    ''' Each case gives the form, the code that breaks the rule when it holds 2 against 1 in the
    ''' other code, and the text expected in the protocol.
    ''' </summary>
    <Theory>
    <InlineData("15", "031", "030", "МЕНЬШЕ")>
    <InlineData("16", "20110", "20100", "в строке 2010 должно быть равен или БОЛЬШЕ суммарного значения в строках 2011,2012")>
    Public Sub Проверка_пишет_нарушения_в_протокол(ByVal номер As String, ByVal больший As String, ByVal меньший As String, ByVal правило As String)
        Dim окно = Запустить(номер)
        Dim ввод = ОткрытьВвод(окно)
        Строка("КодВидыМероприятий", меньший)("ОбъёмВыполнение") = 1
        Строка("КодВидыМероприятий", больший)("ОбъёмВыполнение") = 2
        ввод.checkData()
        ' checkData writes the protocol in code page 1251. With 1 against 2 the rule is broken, so
        ' its text must appear.
        Assert.Contains(правило, File.ReadAllText(fileErrors, Text.Encoding.GetEncoding(1251)))
        Строка("КодВидыМероприятий", меньший)("ОбъёмВыполнение") = 2
        ' Блокнот пользователя с другим текстом остаётся открытым, когда протокол пишется заново.
        Using другой = ЧужойБлокнот()
            ввод.checkData()
            ' Rewriting the protocol must not end another notepad process. WaitForExit returning
            ' False means it is still running after 500 ms.
            Assert.False(другой.WaitForExit(500))
            другой.Kill()
        End Using
        ' With both values at 2 the rule holds, and the rewritten protocol no longer contains it.
        Assert.DoesNotContain(правило, File.ReadAllText(fileErrors, Text.Encoding.GetEncoding(1251)))
        ввод.Close()
        окно.Close()
    End Sub

End Class
