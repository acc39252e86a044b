' A Windows Forms form whose shown code holds SQL templates and column settings for several
' numbered reports, plus the cleanup of its designer components. dict_Query and dict_indCol use
' the same report-number keys, so one string selects a report's query and its settings. Most
' templates build a full grid by combining stored data rows with zero-filled rows for the
' combinations that a LEFT JOIN … Is Null test finds missing, using UNION. Report 4 also adds one
' ' ИТОГО' row per лесничество that has none, matched on that exact literal, leading space
' included. Report 14 instead stacks object rows (PRT '10'), species rows (PRT '20') and
' per-object area sums (PRT '30').
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmContracts
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes MyBase.Dispose run even if disposing the component container
        ' throws, so the form's own handle and controls are still released.
        Try
            ' When disposing is False the call comes from finalization, so managed objects are
            ' left alone. The null test covers a container that was never created.
            If disposing AndAlso components IsNot Nothing Then
                ' Disposing the container also disposes each component that was added to it.
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

#Region "Variables"
    Private modeForm_ As Integer
    Private bsGrid As BindingSource
    ''' <summary>
    ''' The templates use Access SQL (IIf, bracketed aliases) with composite-format placeholders.
    ''' {0} is compared with, or emitted as, КодСубъектаРФ. {1} is spliced in as raw text, and its
    ''' position differs by report. In "9", "15", "16" and "14" it follows a WHERE condition, so
    ''' added text must begin with a connector such as AND. In "4" and "8" it follows a
    ''' derived-table alias. Except in "14", {1} touches only the generated zero rows, and the
    ''' stored-data half is not restricted by {0}. The zero halves must keep the column count and
    ''' order of the stored half so the UNION lines up.
    ''' </summary>
    Private dict_Query As Dictionary(Of String, String) = New Dictionary(Of String, String) _
        From {{"9", "SELECT GLR.КодСубъектаРФ, GLR.КодЛесничества, Словарь_Лесничеств.НаименованиеЛесничества, GLR.КодВидПраваПользования, Sp.ВидПраваПользования, GLR.Древесина, GLR.ДревОст, GLR.Живица, GLR.НедрРес, GLR.ПищРес, GLR.Охота, GLR.СелХоз, GLR.Наука, GLR.Рекреац, GLR.ЛеснПлант, GLR.ПлодЯгод, GLR.Геолог, GLR.Водохран, GLR.ЛинОбъект, GLR.ДревИные, GLR.Религия, GLR.Саженцы, GLR.ИныеВиды, GLR.ИзыскательскиеРаботы FROM Словарь_Лесничеств INNER JOIN (Данные_9ГЛР AS GLR INNER JOIN Сп_ВидПраваПользования AS Sp ON GLR.КодВидПраваПользования = Sp.КодВидПраваПользования) ON (GLR.КодЛесничества = Словарь_Лесничеств.КодЛесничества) AND (Словарь_Лесничеств.КодСубъектаРФ = GLR.КодСубъектаРФ)  UNION SELECT PART1.* FROM (SELECT SP.КодСубъектаРФ AS КодСубъектаРФ, SL.КодЛесничества, SL.НаименованиеЛесничества, SP.КодВидПраваПользования, SP.ВидПраваПользования, SP.Древесина, SP.ДревОст, SP.Живица, SP.НедрРес, SP.ПищРес, SP.Охота, SP.СелХоз, SP.Наука, SP.Рекреац, SP.ЛеснПлант, SP.ПлодЯгод, SP.Геолог, SP.Водохран, SP.ЛинОбъект, SP.ДревИные, SP.Религия, SP.Саженцы, SP.ИныеВиды, SP.ИзыскательскиеРаботы FROM (SELECT '{0}' AS КодСубъектаРФ, Сп_ВидПраваПользования.КодВидПраваПользования, Сп_ВидПраваПользования.ВидПраваПользования, 0 AS Древесина, 0 AS ДревОст, 0 AS Живица, 0 AS НедрРес, 0 AS ПищРес, 0 AS Охота, 0 AS СелХоз, 0 AS Наука, 0 AS Рекреац, 0 AS ЛеснПлант, 0 AS ПлодЯгод, 0 AS Саженцы, 0 AS Геолог, 0 AS Водохран, 0 AS ЛинОбъект, 0 AS ДревИные, 0 AS Религия, 0 AS ИныеВиды, 0 AS ИзыскательскиеРаботы FROM Сп_ВидПраваПользования)  AS SP INNER JOIN Словарь_Лесничеств AS SL ON SP.КодСубъектаРФ = SL.КодСубъектаРФ)  AS PART1 LEFT JOIN (SELECT CODE.КодСубъектаРФ, CODE.КодЛесничества, CODE.КодВидПраваПользования FROM Данные_9ГЛР AS CODE) As CODE ON (PART1.КодВидПраваПользования = CODE.КодВидПраваПользования) AND (PART1.КодЛесничества = CODE.КодЛесничества) AND (PART1.КодСубъектаРФ = CODE.КодСубъектаРФ) WHERE (((CODE.КодВидПраваПользования) Is Null){1}) ORDER BY GLR.КодЛесничества, GLR.КодВидПраваПользования;"}, _
              {"15", "SELECT PART1.* FROM (SELECT SpL.КодСубъектаРФ, SpL.КодЛесничества, SpL.НаименованиеЛесничества, Sp_15.КодВидыМероприятий, Sp_15.Наименование, Sp_15.ЕдИзмЛ, IIf(Sp_15.Доступ,'1','0') As Доступ, Sp_15.КодСтроки, Sp_15.Сумма, Sp_15.Сумма2, Sp_15.Меньше, Sp_15.Вкладки, 0 AS ОбъёмУстан, 0 AS ОбъёмВыполнение FROM Сп_ВидыМероприятий_15 AS Sp_15, Словарь_Лесничеств AS SpL WHERE (((SpL.КодСубъектаРФ)='{0}')) ORDER BY SpL.КодСубъектаРФ, SpL.КодЛесничества, Sp_15.КодВидыМероприятий)  AS PART1 LEFT JOIN (SELECT КодСубъектаРФ, КодЛесничества, КодВидыМероприятий FROM Данные_15ГЛР)  AS CON ON (PART1.КодВидыМероприятий = CON.КодВидыМероприятий) AND (PART1.КодЛесничества = CON.КодЛесничества) AND (PART1.КодСубъектаРФ = CON.КодСубъектаРФ) WHERE (CON.КодВидыМероприятий Is Null) {1}UNION SELECT * FROM (SELECT Dt_15.КодСубъектаРФ, Dt_15.КодЛесничества, SpL.НаименованиеЛесничества, Dt_15.КодВидыМероприятий, Sp_15.Наименование, Sp_15.ЕдИзмЛ, IIf(Sp_15.Доступ,'1','0') As Доступ, Sp_15.КодСтроки, Sp_15.Сумма, Sp_15.Сумма2, Sp_15.Меньше, Sp_15.Вкладки, Dt_15.ОбъёмУстан, Dt_15.ОбъёмВыполнение FROM Словарь_Лесничеств As SpL INNER JOIN (Сп_ВидыМероприятий_15 AS Sp_15 INNER JOIN Данные_15ГЛР AS Dt_15 ON Sp_15.КодВидыМероприятий = Dt_15.КодВидыМероприятий) ON (Dt_15.КодЛесничества = SpL.КодЛесничества) AND (SpL.КодСубъектаРФ = Dt_15.КодСубъектаРФ)) AS PART2 ORDER BY КодСубъектаРФ, КодЛесничества, КодВидыМероприятий;"}, _
              {"16", "SELECT PART1.* FROM (SELECT SpL.КодСубъектаРФ, SpL.КодЛесничества, SpL.НаименованиеЛесничества, Sp_16.КодВидыМероприятий, Sp_16.Наименование, Sp_16.ЕдИзмЛ, IIf(Sp_16.Доступ,'1','0') As Доступ, Sp_16.КодСтроки, Sp_16.БольшеСуммы, Sp_16.Вкладки, 0 AS ОбъёмУстан, 0 AS ОбъёмВыполнение FROM Сп_ВидыМероприятий_16 AS Sp_16, Словарь_Лесничеств AS SpL WHERE (((SpL.КодСубъектаРФ)='{0}')) ORDER BY SpL.КодСубъектаРФ, SpL.КодЛесничества, Sp_16.КодВидыМероприятий)  AS PART1 LEFT JOIN (SELECT КодСубъектаРФ, КодЛесничества, КодВидыМероприятий FROM Данные_16ГЛР)  AS CON ON (PART1.КодВидыМероприятий = CON.КодВидыМероприятий) AND (PART1.КодЛесничества = CON.КодЛесничества) AND (PART1.КодСубъектаРФ = CON.КодСубъектаРФ) WHERE (CON.КодВидыМероприятий Is Null)  {1} UNION SELECT * FROM (SELECT Dt_16.КодСубъектаРФ, Dt_16.КодЛесничества, SpL.НаименованиеЛесничества, Dt_16.КодВидыМероприятий, Sp_16.Наименование, Sp_16.ЕдИзмЛ, IIf(Sp_16.Доступ,'1','0') As Доступ, Sp_16.КодСтроки, Sp_16.БольшеСуммы, Sp_16.Вкладки, Dt_16.ОбъёмУстан, Dt_16.ОбъёмВыполнение FROM Словарь_Лесничеств As SpL INNER JOIN (Сп_ВидыМероприятий_16 AS Sp_16 INNER JOIN Данные_16ГЛР AS Dt_16 ON Sp_16.КодВидыМероприятий = Dt_16.КодВидыМероприятий) ON (Dt_16.КодЛесничества = SpL.КодЛесничества) AND (SpL.КодСубъектаРФ = Dt_16.КодСубъектаРФ)) AS PART2 ORDER BY КодСубъектаРФ, КодЛесничества, КодВидыМероприятий;"}, _
              {"4", "SELECT BASE.КодСубъектаРФ, BASE.КодЛесничества, SLL.НаименованиеЛесничества, BASE.НаименованиеУчЛесничества, BASE.РеквизитМатНомер, BASE.РеквизитМатДата, BASE.РеквизитКоНомер, BASE.РеквизитКоДата, BASE.Площадь, BASE.КолКвартал, BASE.КолВыдел, BASE.ПлощадьКроме FROM Словарь_Лесничеств AS SLL INNER JOIN (SELECT * FROM (SELECT D4.КодСубъектаРФ, D4.КодЛесничества, D4.НаименованиеУчЛесничества, D4.РеквизитМатНомер, D4.РеквизитМатДата, D4.РеквизитКоНомер, D4.РеквизитКоДата, D4.Площадь, D4.КолКвартал, D4.КолВыдел, D4.ПлощадьКроме FROM Данные_4ГЛР As D4) AS PART1 UNION SELECT * FROM (SELECT Sl.КодСубъектаРФ, Sl.КодЛесничества, Sl.НаименованиеУчЛесничества, '' AS РеквизитМатНомер, Null AS РеквизитМатДата, '' AS РеквизитКоНомер, Null AS РеквизитКоДата, 0 AS Площадь, 0 AS КолКвартал, 0 AS КолВыдел, 0 AS ПлощадьКроме FROM Словарь_Лесничеств LEFT JOIN (Словарь_УчастковыхЛесничеств AS Sl LEFT JOIN Данные_4ГЛР AS D4 ON (Sl.НаименованиеУчЛесничества = D4.НаименованиеУчЛесничества) AND (Sl.КодЛесничества = D4.КодЛесничества) AND (Sl.КодСубъектаРФ = D4.КодСубъектаРФ)) ON (Словарь_Лесничеств.КодСубъектаРФ = Sl.КодСубъектаРФ) AND (Словарь_Лесничеств.КодЛесничества = Sl.КодЛесничества) WHERE (((Sl.КодСубъектаРФ)='{0}') AND ((D4.КодСубъектаРФ) Is Null))) AS PART2 {1}UNION SELECT * FROM (SELECT '{0}' AS КодСубъектаРФ, SlL.КодЛесничества, ' ИТОГО' AS НаименованиеУчЛесничества, '' AS РеквизитМатНомер, Null AS РеквизитМатДата, '' AS РеквизитКоНомер, Null AS РеквизитКоДата, 0 AS Площадь, 0 AS КолКвартал, 0 AS КолВыдел, 0 AS ПлощадьКроме FROM (SELECT DISTINCT Данные_4ГЛР.КодСубъектаРФ, Данные_4ГЛР.КодЛесничества FROM Данные_4ГЛР WHERE  НаименованиеУчЛесничества=' ИТОГО')  AS DD RIGHT JOIN (Словарь_Лесничеств AS SlL LEFT JOIN Данные_4ГЛР AS D4 ON SlL.КодСубъектаРФ = D4.КодСубъектаРФ) ON (DD.КодЛесничества = SlL.КодЛесничества) AND (DD.КодСубъектаРФ = SlL.КодСубъектаРФ) WHERE (((SlL.КодСубъектаРФ)='{0}') AND ((DD.КодЛесничества) Is Null))) AS PART3 {1})  AS BASE ON (SLL.КодЛесничества = BASE.КодЛесничества) AND (SLL.КодСубъектаРФ = BASE.КодСубъектаРФ)"}, _
              {"8", "SELECT Словарь_Лесничеств.НаименованиеЛесничества, Base.* FROM Словарь_Лесничеств INNER JOIN (SELECT * FROM (SELECT  PART2.* FROM (SELECT SL.КодСубъектаРФ, SL.КодЛесничества, Сп_РасчётнаяЛесосека_8.КодКЛ, Сп_РасчётнаяЛесосека_8.КодВидаРубок, Сп_РасчётнаяЛесосека_8.Наименование, Сп_РасчётнаяЛесосека_8.Доступ, Сп_РасчётнаяЛесосека_8.Сумма, Сп_РасчётнаяЛесосека_8.Сумма2, Сп_РасчётнаяЛесосека_8.ЕдИзмЛ, Сп_РасчётнаяЛесосека_8.КодСтроки, 0 AS РЛОбъёмВсего, 0 AS РЛОбъёмХвИтого, 0 AS РЛОбъёмХвСосна, 0 AS РЛОбъёмХвЕль, 0 AS РЛОбъёмХвДругие, 0 AS РЛОбъёмТвИтого, 0 AS РЛОбъёмТвДуб, 0 AS РЛОбъёмТвБук, 0 AS РЛОбъёмТвДругие, 0 AS РЛОбъёмМяИтого, 0 AS РЛОбъёмМяБерёза, 0 AS РЛОбъёмМяОсина, 0 AS РЛОбъёмМяДругие, 0 AS ФОбъёмВсего, 0 AS ФОбъёмХвИтого, 0 AS ФОбъёмХвСосна, 0 AS ФОбъёмХвЕль, 0 AS ФОбъёмХвДругие, 0 AS ФОбъёмТвИтого, 0 AS ФОбъёмТвДуб, 0 AS ФОбъёмТвБук, 0 AS ФОбъёмТвДругие, 0 AS ФОбъёмМяИтого, 0 AS ФОбъёмМяБерёза, 0 AS ФОбъёмМяОсина, 0 AS ФОбъёмМяДругие FROM Сп_РасчётнаяЛесосека_8, Словарь_Лесничеств AS SL WHERE SL.КодСубъектаРФ='{0}')  AS PART2 LEFT JOIN Данные_8ГЛР AS GLR8 ON (PART2.КодВидаРубок = GLR8.КодВидаРубок) AND (PART2.КодКЛ = GLR8.КодКЛ) AND (PART2.КодЛесничества = GLR8.КодЛесничества) AND (PART2.КодСубъектаРФ = GLR8.КодСубъектаРФ) WHERE (((GLR8.КодСубъектаРФ) Is Null))) AS PART3 {1} UNION SELECT GLR8.КодСубъектаРФ, GLR8.КодЛесничества, SP.КодКЛ, SP.КодВидаРубок, SP.Наименование, SP.Доступ, SP.Сумма, SP.Сумма2, SP.ЕдИзмЛ, SP.КодСтроки, GLR8.РЛОбъёмВсего, GLR8.РЛОбъёмХвИтого, GLR8.РЛОбъёмХвСосна, GLR8.РЛОбъёмХвЕль, GLR8.РЛОбъёмХвДругие, GLR8.РЛОбъёмТвИтого, GLR8.РЛОбъёмТвДуб, GLR8.РЛОбъёмТвБук, GLR8.РЛОбъёмТвДругие, GLR8.РЛОбъёмМяИтого, GLR8.РЛОбъёмМяБерёза, GLR8.РЛОбъёмМяОсина, GLR8.РЛОбъёмМяДругие, GLR8.ФОбъёмВсего, GLR8.ФОбъёмХвИтого, GLR8.ФОбъёмХвСосна, GLR8.ФОбъёмХвЕль, GLR8.ФОбъёмХвДругие, GLR8.ФОбъёмТвИтого, GLR8.ФОбъёмТвДуб, GLR8.ФОбъёмТвБук, GLR8.ФОбъёмТвДругие, GLR8.ФОбъёмМяИтого, GLR8.ФОбъёмМяБерёза, GLR8.ФОбъёмМяОсина, GLR8.ФОбъёмМяДругие FROM Сп_РасчётнаяЛесосека_8 AS SP RIGHT JOIN Данные_8ГЛР AS GLR8 ON (SP.КодВидаРубок = GLR8.КодВидаРубок) AND (SP.КодКЛ = GLR8.КодКЛ))  AS Base ON (Base.КодЛесничества = Словарь_Лесничеств.КодЛесничества) AND (Словарь_Лесничеств.КодСубъектаРФ = Base.КодСубъектаРФ);"}, _
              {"14", "SELECT * FROM (SELECT * FROM (SELECT DTT14.КодСубъектаРФ, DTT14.КодЛесничества, DTT14.КодОбъектаЛС, '10' AS PRT, '' AS КодПороды, SPO14.Наименование, DTT14.НаименованиеУчЛесничества, DTT14.Урочище, DTT14.Квартал, DTT14.Выделы, DTT14.Площадь, '' AS НаимПороды, 'нет' AS Аттестация, 'нет' AS Семеношение, 0 AS Количество FROM Сп_ОбъектЛС_14 AS SPO14 INNER JOIN Данные_14ГЛР AS DTT14 ON SPO14.КодОбъектаЛС = DTT14.КодОбъектаЛС UNION SELECT DTP14.КодСубъектаРФ, DTP14.КодЛесничества, '' AS КодОбъектаЛС, '20' AS PRT, DTP14.КодПороды, '' AS Наименование, DTP14.НаименованиеУчЛесничества, DTP14.Урочище, DTP14.Квартал, DTP14.Выделы, 0 AS Площадь, SPP.Наименование AS НаимПороды, IIf(DTP14.Аттестация,'да','нет') AS Аттестация, IIf(DTP14.Семеношение,'да','нет') AS Семеношение, DTP14.Количество FROM Сп_Порода AS SPP INNER JOIN Данные_14ГЛР_Плюс AS DTP14 ON SPP.КодПороды = DTP14.КодПороды) UNION SELECT DTT14.КодСубъектаРФ, DTT14.КодЛесничества, DTT14.КодОбъектаЛС, '30' AS PRT, '' AS КодПороды, SPO14.Наименование, '' AS НаименованиеУчЛесничества, '' AS Урочище, '' AS Квартал, '' AS Выделы, Sum(DTT14.Площадь) AS [Sum-Площадь], '' AS НаимПороды, '' AS Аттестация, '' AS Семеношение, 0 AS Количество FROM Сп_ОбъектЛС_14 AS SPO14 INNER JOIN Данные_14ГЛР AS DTT14 ON SPO14.КодОбъектаЛС = DTT14.КодОбъектаЛС GROUP BY DTT14.КодСубъектаРФ,DTT14.КодЛесничества, DTT14.КодОбъектаЛС, '30', '', SPO14.Наименование, '', '', '', '', '', '', '', 0) WHERE КодСубъектаРФ='{0}' {1}"}}

    Private list_Columns_Fix As List(Of String)
    ''' <summary>
    ''' It starts as an empty string rather than Nothing, so String members such as Length can be
    ''' called on it before any assignment without a NullReferenceException.
    ''' </summary>
    Private strQueryMain As String = ""
    Private indColStart As Integer = 0
    ''' <summary>
    ''' The index of the first data column of each report's grid, for example "9" maps to 5. The keys
    ''' are the same report numbers used in dict_Query, so a new report needs an entry in both.
    ''' </summary>
    Private dict_indCol As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer) _
        From {{"9", 5}, {"15", 12}, {"16", 10}, {"4", 4}, {"8", 11}, {"14", 6}}
    ''' <summary>
    ''' It starts empty, unlike the two prefilled dictionaries, so each key must be added at run
    ''' time before it is read. Reading a missing key through the indexer throws
    ''' KeyNotFoundException.
    ''' </summary>
    Private dict_cmbIndCur As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)
    Private isDirty As Boolean = False
#End Region

    ''' <summary>
    ''' InitializeComponent must run first, because the designer-declared controls and the
    ''' components container are not set up until it returns. Any further setup belongs after this
    ''' call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
