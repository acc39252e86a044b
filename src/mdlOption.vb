' Shared routines for a forms application whose working data lives in an Access .mdb file located
' by strBD and opened with strConnBD. They load lookup tables into the shared DataSet ds, write
' edited grid rows back to the Данные_<n>ГЛР tables, import data from other .mdb files or from an
' Excel sheet, build a gzip transfer copy of the database, recompute total rows, and keep the Вход
' and ПериодОтчета tables that hold the chosen subject, forestry and report period. Most routines
' open their own OleDbConnection per call, run multi-step changes inside one transaction, and
' report failures with MsgBox instead of throwing. The form number in номерГЛР and
' номерГЛР_безООПТ picks table names, filters and column lists, so it must be set before these
' routines run. Import and export steps append lines to the protocol file through WriterTXT.
#Region "Imports"

Imports System.Data.OleDb
Imports System.IO

Imports System.Text
Imports System.IO.Compression
Imports System.Runtime.InteropServices
#End Region

Module mdlOption

#Region "Объявления переменных"
    ''' <summary>
    ''' Names under which each lookup query's result is stored in ds. The three arrays here are
    ''' index-aligned: entry i of this list, of listQuerries and of listNumGLR describe one lookup
    ''' table. A stored name can differ from the table it is read from, such as
    ''' Словарь_УчЛесничеств, which is filled from Словарь_УчастковыхЛесничеств. m_ВзятьСловари
    ''' refuses to load anything if this list and listQuerries differ in length.
    ''' </summary>
    Dim listNameTbl() As String = {"Словарь_СубъектовРФ", "Словарь_Лесничеств", "Словарь_Лесничеств_БезВсе", "Сл_Период", _
                                   "Сп_ВидПраваПользования", "Сп_ВидМероприятий_15", "Сп_ВидМероприятий_16", _
                                   "Сп_КатегорииЛесов", "Словарь_УчЛесничеств", "Сп_ОбъектЛС_14", "Сп_Порода"}
    ''' <summary>
    ''' SQL text for each lookup table. It is built once, when the module's fields are first
    ''' initialised, so the Сл_Период filter uses номерГЛР_безООПТ as it stood at that moment: for
    ''' forms 4, 8 and 14 only periods whose month is 1 are kept. The two UNION queries add one
    ''' extra row labelled "(Все)". For forestries that row has subject '00' and forestry '*', which
    ''' the list filter in m_ОбновлениеСписковСубЛесн keeps on purpose.
    ''' </summary>
    Dim listQuerries() As String = {"SELECT * FROM Словарь_СубъектовРФ ORDER BY НаименованиеСубъектаРФ;", _
                                    "SELECT * FROM Словарь_Лесничеств ORDER BY НаименованиеЛесничества UNION SELECT '00','*','(Все)' FROM Словарь_Лесничеств;" _
                                    , "SELECT * FROM Словарь_Лесничеств ORDER BY НаименованиеЛесничества;", _
                                    "SELECT * FROM Сл_Период" & IIf({"4", "8", "14"}.Contains(номерГЛР_безООПТ), _
                                                             " WHERE Month(ДатаПереода) = 1", "") & ";", _
                                    "SELECT КодВидПраваПользования, ВидПраваПользования FROM Сп_ВидПраваПользования " & _
                                    "UNION SELECT '0' As КодВидПраваПользования, '(Все)' As ВидПраваПользования " & _
                                    "FROM Сп_ВидПраваПользования;", _
                                    "SELECT DISTINCT НомерВкладки, Вкладки FROM Сп_ВидыМероприятий_15 ORDER BY НомерВкладки;", _
                                    "SELECT DISTINCT НомерВкладки, Вкладки FROM Сп_ВидыМероприятий_16 ORDER BY НомерВкладки;", _
                                    "SELECT КодКЛ, НаименованиеКЛ FROM Сп_КатегорииЛесов;", _
                                    "SELECT КодСубъектаРФ, КодЛесничества, КодУчЛесничества, НаименованиеУчЛесничества FROM Словарь_УчастковыхЛесничеств;", _
                                    "SELECT КодОбъектаЛС, Наименование FROM Сп_ОбъектЛС_14;", _
                                    "SELECT КодПороды, Наименование FROM Сп_Порода;"}
    ''' <summary>
    ''' For each lookup index, a comma-joined list of the form numbers that need that table. The
    ''' test in m_ВзятьСловари is a substring search for номерГЛР_безООПТ in this text. For example,
    ''' with "8" the tables at indexes 0–3 and 7 are loaded (subjects, both forestry lists, periods,
    ''' forest categories), while the others are skipped.
    ''' </summary>
    Dim listNumGLR As New List(Of String) From {"4,8,9,15,16,14,9_ООПТ,15_ООПТ,16_ООПТ", _
                                                "4,8,9,15,16,14,9_ООПТ,15_ООПТ,16_ООПТ", "4,8,9,15,16,14,9_ООПТ,15_ООПТ,16_ООПТ", "4,8,9,15,16,14,9_ООПТ,15_ООПТ,16_ООПТ", "9,9_ООПТ", "15,15_ООПТ", "16,16_ООПТ", _
                                                "8", "14", "14", "14"}
#End Region
    ''' <summary>
    ''' Sets the four column styles of TableLayoutPanel7 on the main form. Columns listed in
    ''' dictTrue with False are collapsed to absolute width 0. Every column not listed there gets a
    ''' percent width. The panel must have at least four column styles; otherwise the index throws
    ''' and the error is shown in a message box.
    ''' </summary>
    Public Sub m_ВидГлавной(ByRef frm As frmMain)
        Dim visTR As Boolean = False
        Dim widthColumnPercent As Decimal = 0
        Try
            visTR = False
            ' Maps column index to visibility. Both entries are False here, so columns 0 and 3 are
            ' the ones collapsed.
            Dim dictTrue As New Dictionary(Of Integer, Boolean) From {{0, visTR}, {3, False}}
            ' Worked value: visTR is False, so False And 0 gives 0 and False Or 0 gives 0, both
            ' read as False by IIf. widthColumnPercent therefore ends up 0.
            widthColumnPercent = IIf(visTR And 0, 25, IIf(visTR Or 0, 33, 0))

            For Each colWidth In dictTrue
                With frm.TableLayoutPanel7.ColumnStyles(colWidth.Key)
                    ' A hidden column becomes Absolute with width 0. A visible one would take
                    ' widthColumnPercent as a percent share.
                    .SizeType = IIf(colWidth.Value, SizeType.Percent, SizeType.Absolute)
                    .Width = IIf(colWidth.Value, widthColumnPercent, 0)
                End With
            Next
            ' Columns 1 and 2 are not in dictTrue, so they get Percent. Because widthColumnPercent
            ' is 0, each takes 50, and the two visible columns split the panel evenly.
            For i As Integer = 0 To 3
                If Not dictTrue.Keys.Contains(i) Then
                    With frm.TableLayoutPanel7.ColumnStyles(i)
                        .SizeType = SizeType.Percent
                        .Width = IIf(widthColumnPercent <> 0, widthColumnPercent, 50)
                    End With
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Ошибки при изменении вида главной страницы!")
        End Try
    End Sub
#Region "Обновление данных --  m_ОбновитьДанные(ByRef sender as frm)"
    ''' <summary>
    ''' Обновляет данные в ОсновнПодбор по форме Договоры "НомерГЛР"_Договоры для последующей обработки обновления. 
    ''' при кликах на кнопки обновления при загрузке таблиц обновление не срабатывает.
    ''' </summary>
    ''' <param name="frm">форма из которой вызывается обновление</param>
    ''' <returns>успешно выполнено обновление Boolean</returns>
    Public Function m_ОбновитьДанные(ByRef frm As frmContracts) As Boolean

        ' Per form number, a DataTable.Select filter that keeps only rows worth saving: any
        ' non-zero measure, or for form 4 any filled requisite, date or count. Rows where
        ' everything is zero or empty are left out of the rewritten table. When номерГЛР_безООПТ
        ' is not a key, TryGetValue sets where to Nothing.
        Dim dict_wheres As Dictionary(Of String, String) = New Dictionary(Of String, String) From {{"9", "Древесина<>0 OR ДревОст<>0 OR Живица<>0 Or НедрРес<>0 Or ПищРес<>0 OR Охота<>0 OR СелХоз<>0 OR Наука<>0 OR Рекреац<>0 OR ЛеснПлант<>0 OR ПлодЯгод<>0 OR Саженцы<>0 OR Геолог<>0 OR Водохран<>0 OR ЛинОбъект<>0 OR ДревИные<>0 OR Религия<>0 OR ИныеВиды<>0 OR ИзыскательскиеРаботы<>0"
                                                                                         }, {"15", "ОбъёмУстан<>0 Or ОбъёмВыполнение<>0"}, {"16", "ОбъёмУстан<>0 Or ОбъёмВыполнение<>0"}, _
                                                                                         {"4", "РеквизитМатНомер <>'' OR Not (РеквизитМатДата IS NULL) OR РеквизитКоНомер<>'' OR NOT(РеквизитКоДата IS NULL) OR Площадь<>0 Or КолКвартал<>0 OR КолВыдел<>0 Or ПлощадьКроме<>0"
                                                                                         }, _
                                                            {"8", "РЛОбъёмВсего <> 0 OR РЛОбъёмХвИтого <> 0 OR РЛОбъёмХвСосна <> 0 OR РЛОбъёмХвЕль <> 0 OR РЛОбъёмХвДругие <> 0 OR РЛОбъёмТвИтого <> 0 OR РЛОбъёмТвДуб <> 0 OR РЛОбъёмТвБук <> 0 OR РЛОбъёмТвДругие <> 0 OR РЛОбъёмМяИтого <> 0 OR РЛОбъёмМяБерёза <> 0 OR РЛОбъёмМяОсина <> 0 OR РЛОбъёмМяДругие <> 0 OR ФОбъёмВсего <> 0 OR ФОбъёмХвИтого <> 0 OR ФОбъёмХвСосна <> 0 OR ФОбъёмХвЕль <> 0 OR ФОбъёмХвДругие <> 0 OR ФОбъёмТвИтого <> 0 OR ФОбъёмТвДуб <> 0 OR ФОбъёмТвБук <> 0 OR ФОбъёмТвДругие <> 0 OR ФОбъёмМяИтого <> 0 OR ФОбъёмМяБерёза <> 0 OR ФОбъёмМяОсина <> 0 OR ФОбъёмМяДругие <> 0"
                                                                                         },
                                                           {"14", ""}}
        ' Grid-only columns removed from the copied rows, together with НаименованиеЛесничества,
        ' before the INSERT is built. Every column left after this removal is named in the INSERT,
        ' so each one must exist in Данные_<n>ГЛР.
        Dim listClearColumns As New List(Of String) From {"ВидПраваПользования", "Наименование", "ЕдИзмЛ", "Доступ", "Сумма", "НомерВкладки", "Вкладки", "Сумма2", "Меньше", "КодСтроки", "БольшеСуммы"}
        Dim where As String = ""
        Dim strColumns As String = ""
        ' Form 14 is not written back by this routine. It reports success without touching the
        ' database.
        If номерГЛР = "14" Then Return True
        ' Pending edits must reach ds.Tables("Данные") before Select reads it below; otherwise the
        ' value still being typed in a cell would not be saved.
        frm.Validate()
        ' Mono's Validate does nothing: the grid's cell and the row being edited are ended here.
        frm.dtGrid.EndEdit() : CType(frm.dtGrid.DataSource, BindingSource).EndEdit()
        Using conLoad As OleDb.OleDbConnection = New OleDb.OleDbConnection(String.Format(strConnBD, strBD))
            conLoad.Open()
            ' The DELETE and every INSERT share this transaction. If any INSERT fails, the
            ' rollback also undoes the DELETE, and the table keeps its previous content.
            Dim tran As OleDbTransaction = conLoad.BeginTransaction(IsolationLevel.ReadCommitted)
            Dim query As OleDb.OleDbCommand = New OleDb.OleDbCommand()
            query.Connection = conLoad
            query.Transaction = tran
            Dim dtMerge As DataTable
            Try
                dict_wheres.TryGetValue(номерГЛР_безООПТ, where)
                ' The whole target table is emptied and then refilled from the in-memory rows, so
                ' ds.Tables("Данные") is treated as the complete current content. Rows filtered
                ' out by where disappear from the database.
                query.CommandText = "DELETE FROM Данные_" & номерГЛР_безООПТ & "ГЛР" & ";"
                query.ExecuteNonQuery()
                ' If no row passes the filter, nothing is inserted, and the commit leaves the
                ' table empty.
                Dim rows() As DataRow = ds.Tables("Данные").Select(where)
                If rows.Count > 0 Then
                    ' CopyToDataTable gives a separate table, so the column removals below do not
                    ' change the table bound to the grid.
                    dtMerge = rows.CopyToDataTable()
                    dtMerge.TableName = "Данные_"
                    dtMerge.Columns.Remove("НаименованиеЛесничества")
                    'Удаления столбцов иp дataTable
                    For inCol As Integer = dtMerge.Columns.Count - 1 To 0 Step -1
                        ' The loop counts down because removing a column shifts the indexes of the
                        ' columns after it.
                        If listClearColumns.Contains(dtMerge.Columns(inCol).ColumnName) Then
                            dtMerge.Columns.Remove(dtMerge.Columns(inCol).ColumnName)
                        End If

                    Next
                    Dim strParams As String = ""
                    Dim listColNames As List(Of String) = dtMerge.Columns.Cast(Of DataColumn).Select(Function(col) col.ColumnName).ToList()
                    ' The column list is built once. Each row then adds one parameter per column
                    ' in the same order, and the ? placeholders are bound by position, not by
                    ' name.
                    strColumns = String.Join(",", listColNames)
                    For Each dr As DataRow In dtMerge.Rows
                        strParams = ""
                        query.Parameters.Clear()
                        For i As Integer = 0 To dtMerge.Columns.Count - 1
                            strParams += ",?"
                            ' Every value is sent as text. An empty value in a column whose name
                            ' contains "Дата" becomes DBNull, so date fields get Null rather than
                            ' an empty string; in any other column an empty value goes as "".
                            query.Parameters.AddWithValue("@p" & i.ToString, IIf(dtMerge.Columns(i).ColumnName.Contains("Дата") And dr(i).ToString = "", DBNull.Value, dr(i).ToString))
                        Next
                        ' Example for form 4 with three remaining columns: "INSERT INTO
                        ' Данные_4ГЛР (a,b,c) VALUES (?,?,?)". Substring(1) drops the leading
                        ' comma that the loop added.
                        query.CommandText = String.Format("INSERT INTO Данные_{0}ГЛР ({1}) VALUES ({2})", номерГЛР_безООПТ, strColumns, strParams.Substring(1))
                        query.ExecuteNonQuery()

                    Next
                End If
                tran.Commit()

                Return True
            Catch ex As Exception
                ' Rolls back the DELETE and any inserts already made, shows the error, and reports
                ' failure to the caller.
                tran.Rollback()
                MsgBox("Ошибка при обновлении данных: " & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, "Ошибка")
                Return False
            End Try
        End Using
        Return True
    End Function
#End Region
#Region "Импорт данных из 6 оипа  --  Взять6ОИП(codeSub As String, codeLesn As String)"
    ''' <summary>
    ''' For each chosen 6 DORRERA .mdb file, the file is checked with ПроверкаНа6ОИП and then
    ''' aggregated in SQL while reading it through IN '&lt;path&gt;'. The result replaces rows of
    ''' Данные_9ГЛР, and the counts are logged to the protocol. Each file is committed on its own. A
    ''' failing file stops the loop, but files handled before it stay imported.
    ''' </summary>
    Public Sub Взять6ОИП(ByVal codeSub As String, ByVal codeLesn As String)
        Dim adapterAccess As OleDbDataAdapter

        Dim obmen As String = ""
        Dim countNeedRecord As Integer = 0
        Dim importRecord As Integer = 0
        Dim codeLes_file As String = ""
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim dialogOpen As New OpenFileDialog
            With dialogOpen
                .Title = "Выбор файла БД 6 DORRERA "
                .InitialDirectory = Application.StartupPath
                .RestoreDirectory = True
                .Multiselect = True
                .Filter = "Microsoft Access (*.mdb)|*.mdb"
                .FilterIndex = 1
                .AutoUpgradeEnabled = False

                ' On Cancel nothing is read or changed; only the "Импорт отменен" message is
                ' shown.
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    Cursor.Current = Cursors.WaitCursor
                    For Each nameBD As String In .FileNames
                        ' ПроверкаНа6ОИП returns "" when the file passes and sets codeLes_file to
                        ' the file's forestry code. Any other text is raised as MyException, which
                        ' skips the remaining files.
                        obmen = ПроверкаНа6ОИП(nameBD, codeLes_file)
                        If obmen <> "" Then Throw New MyException("Проверка бд не пройдена." + vbNewLine + vbNewLine + obmen)


                        ' The connection is to the working database. The selected file is reached
                        ' only through the IN '<path>' clauses inside strSelect.
                        Using con As OleDbConnection = New OleDbConnection(String.Format(strConnBD, strBD))
                            Cursor.Current = Cursors.WaitCursor
                            con.Open()
                            ' Aggregates one row per subject, forestry and right-of-use type from
                            ' the chosen 6 DORRERA file, referenced by IN '<path>'. The path is placed
                            ' inside quotes, so it must not contain an apostrophe. LEFT JOINs keep
                            ' contracts that have no volumes, with Null mapped to 0. Wood volumes
                            ' are divided by 1000, so 2500 becomes 2.5. Саженцы is always 0. The
                            ' aliases are the column names of Данные_9ГЛР.
                            Dim strSelect As String = String.Format("SELECT Dog.КодСубъектаРФ, Dog.КодЛесничества, Dog.КодВидПраваПользования AS КодВидПраваПользования, Sum(IIf(Wood.ll4_01 Is Null,0,Wood.ll4_01)) AS Древесина, Sum(IIf([LL9].[ll4_91] Is Null,0,[LL9].[ll4_91]/1000)) AS ДревОст, Sum(IIf(NoWood.ll4_13 Is Null,0,NoWood.ll4_13)) AS Живица, Sum(IIf(NoWood.ll1_14 Is Null,0,NoWood.ll1_14)) AS НедрРес, Sum(IIf(NoWood.ll1_23 Is Null,0,NoWood.ll1_23)) AS ПищРес, Sum(IIf(NoWood.ll1_32 Is Null,0,NoWood.ll1_32)) AS Охота, Sum(IIf(NoWood.ll1_33 Is Null,0,NoWood.ll1_33)) AS СелХоз, Sum(IIf(NoWood.ll1_40 Is Null,0,NoWood.ll1_40)) AS Наука, Sum(IIf(NoWood.ll1_41 Is Null,0,NoWood.ll1_41)) AS Рекреац, Sum(IIf(NoWood.ll1_42 Is Null,0,NoWood.ll1_42)) AS ЛеснПлант, Sum(IIf(NoWood.ll1_43 Is Null,0,NoWood.ll1_43)) AS ПлодЯгод, 0 AS Саженцы, Sum(IIf(NoWood.ll1_44 Is Null,0,NoWood.ll1_44)) AS Геолог, Sum(IIf(NoWood.ll1_45 Is Null,0,NoWood.ll1_45)) AS Водохран, Sum(IIf(NoWood.ll1_46 Is Null,0,NoWood.ll1_46)) AS ЛинОбъект, Sum(IIf(NoWood.ll1_47 Is Null,0,NoWood.ll1_47)) AS ДревИные, Sum(IIf(NoWood.ll1_48 Is Null,0,NoWood.ll1_48)) AS Религия, Sum(IIf(NoWood.ll1_49 Is Null,0,NoWood.ll1_49)) AS ИныеВиды, Sum(IIf(NoWood.ИзыскательскиеРаботы Is Null,0,NoWood.ИзыскательскиеРаботы)) AS ИзыскательскиеРаботы FROM ((Договоры AS Dog LEFT JOIN (SELECT КодСубъектаРФ, КодЛесничества, НомерДоговора, ДатаДоговора, Sum(IIf([КодВидИcпользованияЛесов]='01000',[ВсегоФактВсего],0))/1000 AS ll4_01, Sum(IIf([КодВидИcпользованияЛесов]='01100',[ВсегоФактВсего],0))/1000 AS ll4_02, Sum(IIf([КодВидИcпользованияЛесов]='01200',[ВсегоФактВсего],0))/1000 AS ll4_03, Sum(IIf([КодВидИcпользованияЛесов]='01300',[ВсегоФактВсего],0))/1000 AS ll4_04 FROM ОбъемыЗаготовкиДревесины IN '{0}' GROUP BY КодСубъектаРФ, КодЛесничества, НомерДоговора, ДатаДоговора)  AS Wood ON (Dog.КодСубъектаРФ = Wood.КодСубъектаРФ) AND (Dog.КодЛесничества = Wood.КодЛесничества) AND (Dog.НомерДоговора = Wood.НомерДоговора) AND (Dog.ДатаДоговора = Wood.ДатаДоговора)) LEFT JOIN (SELECT КодСубъектаРФ, КодЛесничества, НомерДоговора, ДатаДоговора, Sum(IIf([КодВидИcпользованияЛесов]='02000',[ФактЗаготовлено],0)) AS ll4_13, Sum(IIf([КодВидИcпользованияЛесов]='03000',[ПлощадьФакИспольз],0)) AS ll1_14, Sum(IIf([КодВидИcпользованияЛесов]='04000',[ПлощадьФакИспольз],0)) AS ll1_23, Sum(IIf([КодВидИcпользованияЛесов]='05000',[ПлощадьФакИспольз],0)) AS ll1_32, Sum(IIf([КодВидИcпользованияЛесов]='06000',[ПлощадьФакИспольз],0)) AS ll1_33, Sum(IIf([КодВидИcпользованияЛесов]='07000',[ПлощадьФакИспольз],0)) AS ll1_40, Sum(IIf([КодВидИcпользованияЛесов]='08000',[ПлощадьФакИспольз],0)) AS ll1_41, Sum(IIf([КодВидИcпользованияЛесов]='09000',[ПлощадьФакИспольз],0)) AS ll1_42, Sum(IIf([КодВидИcпользованияЛесов]='10000',[ПлощадьФакИспольз],0)) AS ll1_43, Sum(IIf([КодВидИcпользованияЛесов]='12000',[ПлощадьФакИспольз],0)) AS ll1_44, Sum(IIf([КодВидИcпользованияЛесов]='13000',[ПлощадьФакИспольз],0)) AS ll1_45, Sum(IIf([КодВидИcпользованияЛесов]='14000',[ПлощадьФакИспольз],0)) AS ll1_46, Sum(IIf([КодВидИcпользованияЛесов]='15000',[ПлощадьФакИспольз],0)) AS ll1_47, Sum(IIf([КодВидИcпользованияЛесов]='16000',[ПлощадьФакИспольз],0)) AS ll1_48, Sum(IIf([КодВидИcпользованияЛесов]='17000',[ПлощадьФакИспольз],0)) AS ll1_49, Sum(IIf([КодВидИcпользованияЛесов]='18000',[ПлощадьФакИспольз],0)) AS ИзыскательскиеРаботы FROM ОбъемыЗаготовкиНеДревесины IN '{0}' GROUP BY КодСубъектаРФ, КодЛесничества, НомерДоговора, ДатаДоговора)  AS NoWood ON (Dog.ДатаДоговора = NoWood.ДатаДоговора) AND (Dog.НомерДоговора = NoWood.НомерДоговора) AND (Dog.КодЛесничества = NoWood.КодЛесничества) AND (Dog.КодСубъектаРФ = NoWood.КодСубъектаРФ)) LEFT JOIN (SELECT КодСубъектаРФ, КодЛесничества, НомерДоговора, ДатаДоговора, Sum(ФактЗаготовленоДревесины) AS ll4_91 FROM ОбъемыЗаготовкиНеДревесины IN '{0}' WHERE (((КодВидИcпользованияЛесов) Like '%000%')) GROUP BY КодСубъектаРФ, КодЛесничества, НомерДоговора, ДатаДоговора)  AS LL9 ON (Dog.ДатаДоговора = LL9.ДатаДоговора) AND (Dog.НомерДоговора = LL9.НомерДоговора) AND (Dog.КодЛесничества = LL9.КодЛесничества) AND (Dog.КодСубъектаРФ = LL9.КодСубъектаРФ) IN '{0}' GROUP BY Dog.КодСубъектаРФ, Dog.КодЛесничества, Dog.КодВидПраваПользования;", _
                                                               nameBD)
                            ' This first run of the aggregate only counts how many rows the file
                            ' yields. The rows are written later by INSERT … SELECT.
                            adapterAccess = New OleDbDataAdapter(strSelect, con)

                            Dim tableImport As New DataTable("Данные_")
                            adapterAccess.Fill(tableImport)
                            countNeedRecord = tableImport.Rows.Count
                            ' A file with no contracts stops the import with a message. Earlier
                            ' files in the selection stay committed.
                            If countNeedRecord = 0 Then Throw New MyException("ВНИМАНИЕ! " & vbNewLine & "База или пуста или повреждена, но договоров для импорта нет.")
                            ' Each file starts its own protocol block: a separator line of 90
                            ' dashes, then the date, the action and the file path.
                            WriterTXT(fileProtocol, "".PadLeft(90, "-"), True)
                            WriterTXT(fileProtocol, String.Format("{0}{1}{2}", "ДАТА:", "".PadLeft(11, " "), Now.ToString("yyyy.MM.dd HH:mm")))
                            WriterTXT(fileProtocol, String.Format("{0}{1}{2}", "ДЕЙСТВИЕ:", "".PadLeft(7, " "), "Импорт информации из 6 DORRERA"))
                            WriterTXT(fileProtocol, String.Format("{0}{1}{2}", "ФАЙЛ:", "".PadLeft(11, " "), nameBD))
                            Dim queryDeleteImportTables As OleDb.OleDbCommand = New OleDb.OleDbCommand()
                            queryDeleteImportTables.Connection = con
                            ' Rows with КодВидПраваПользования '4' are kept and all others are
                            ' replaced. With codeLes_file "*" this covers every forestry;
                            ' otherwise only the file's forestry. The delete and insert share a
                            ' transaction: a failed insert leaves it uncommitted, and closing the
                            ' connection brings the deleted rows back.
                            Dim tran As OleDbTransaction = con.BeginTransaction()
                            queryDeleteImportTables.Transaction = tran
                            queryDeleteImportTables.CommandText = "DELETE FROM Данные_9ГЛР WHERE (КодВидПраваПользования<>'4') " & IIf(codeLes_file = "*", "", "AND КодЛесничества=?") & ";"
                            If codeLes_file <> "*" Then queryDeleteImportTables.Parameters.AddWithValue("@codeLes", codeLes_file)
                            queryDeleteImportTables.ExecuteNonQuery()
                            queryDeleteImportTables.Parameters.Clear()
                            ' INSERT … SELECT runs the same aggregate inside the database engine,
                            ' so rows go from the file straight into Данные_9ГЛР. No column list
                            ' is given, so the SELECT's column order must match the table's column
                            ' order.
                            queryDeleteImportTables.CommandText = String.Format("INSERT INTO Данные_9ГЛР " & strSelect, nameBD)
                            queryDeleteImportTables.ExecuteNonQuery()
                            tran.Commit()
                            ' Reads the table back to count what it now holds for the forestry, or
                            ' for all forestries with "*". The rows kept with
                            ' КодВидПраваПользования '4' are included, so this count can exceed
                            ' countNeedRecord.
                            adapterAccess = New OleDbDataAdapter("SELECT * FROM Данные_9ГЛР" & IIf(codeLes_file = "*", "", " WHERE КодЛесничества=?"), con)
                            If codeLes_file <> "*" Then adapterAccess.SelectCommand.Parameters.AddWithValue("@codeLes", codeLes_file)
                            tableImport = New DataTable("Данные_")
                            adapterAccess.Fill(tableImport)
                            importRecord = tableImport.Rows.Count
                            ' Logged as "<aggregated> договоров из <now in table>". For example,
                            ' 12 aggregated rows with 15 rows in the table gives "ИМПОРТИРОВАНО:
                            ' 12 договоров из 15".
                            WriterTXT(fileProtocol, String.Format("{0}{1}{2} договоров из {3}", "ИМПОРТИРОВАНО:", "  ", countNeedRecord.ToString, importRecord.ToString))
                            queryDeleteImportTables.Dispose()
                            con.Close()
                        End Using
                    Next
                    MsgBox("Импорт завершен", MsgBoxStyle.Information, "Импорт")
                Else
                    MsgBox("Импорт отменен", MsgBoxStyle.Information, "Отмена")
                End If
            End With

            Exit Sub
        Catch ex As MyException
            MsgBox("Ошибка импорта из базы 6 DORRERA: " & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, "Oшибка")
            Exit Sub
        Catch ex As Exception
            MsgBox("Ошибка импорта из базы 6 DORRERA: " & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, "Oшибка")
            Exit Sub
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Returns "" when nameBD looks like a 6 DORRERA database for the current subject and forestry;
    ''' otherwise it returns the reason as text. On success codeLes_file is set to the forestry code
    ''' stored in the file's с_Вход table. The function never throws: exceptions come back as their
    ''' message text.
    ''' </summary>
    Public Function ПроверкаНа6ОИП(ByVal nameBD As String, ByRef codeLes_file As String) As String
        Try
            Dim listTables As New List(Of String) From {"с_Версия", "Договоры", "АренднаяПлата", "Характеристика", _
                                                 "с_Вход", "Нарушения", "ОбъемыЗаготовкиДревесины", _
                                                 "ОбъемыЗаготовкиНеДревесины", "ОбъемыМероприятий", "Прекращение"}
            Dim countTable As Integer = 0
            Using conBase As New OleDbConnection(String.Format(strConnBD, nameBD))

                conBase.Open()
                ' Schema rows restricted to user tables ("TABLE"), so system tables and queries
                ' are not counted.
                Dim datatable As DataTable = conBase.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})

                For rowInd As Integer = 0 To datatable.Rows.Count - 1
                    Console.WriteLine(datatable.Rows(rowInd)("TABLE_NAME").ToString)
                    For index As Integer = 0 To listTables.Count - 1
                        If datatable.Rows(rowInd)("TABLE_NAME").ToString = listTables(index) Then
                            countTable += 1
                        End If
                    Next
                Next
                ' Each required table present adds one to the count. All ten must be found; for
                ' example, finding 9 of 10 rejects the file as damaged.
                If countTable <> listTables.Count Then Return "База повреждена, невозможно загрузить информацию (в загружаемой бд нет необходимых таблиц для загрузки)! " & vbNewLine & "Загрузка невозможна."
                ' Cross join of с_Версия and с_Вход. With one row in each there is one row to
                ' check. Every row is checked, and the first failing test returns its message.
                Dim QueryCommand As New OleDbCommand("SELECT с_Вход.КодСубъектаРФ, с_Вход.КодЛесничества, с_Версия.Версия, с_Версия.КодБазы FROM с_Версия, с_Вход;", conBase)
                Dim reader As OleDbDataReader = QueryCommand.ExecuteReader()
                If reader.HasRows Then
                    Do While (reader.Read())
                        ' The file's subject must equal КодСубъекта of the working database.
                        If КодСубъекта <> reader(0) Then Return "Загружаемая бд по другому субъекту! " & vbNewLine & "Загрузка невозможна."
                        codeLes_file = reader(1)
                        ' A working database set to "*" accepts any forestry. Otherwise the file's
                        ' forestry must match КодЛесничества exactly.
                        If КодЛесничества <> "*" And КодЛесничества <> codeLes_file Then Return "Загружаемая бд по другому лесничеству! " & vbNewLine & "Загрузка невозможна."
                        ' The file's КодБазы must be "90", or the file is not accepted as a 6
                        ' DORRERA base.
                        If "90" <> reader(3) Then Return "Загружаемая бд не 6 DORRERA! " & vbNewLine & "Загрузка невозможна."
                    Loop
                End If

            End Using
            Return ""
        Catch ex As Exception
            ' If either table is empty, no test runs: the function returns "" and codeLes_file
            ' keeps the value passed in.
            Return ex.Message
        End Try
    End Function
#Region "Создание пересылочного файла по нажатию на кнопку -- СоздатьПересФайл(nameSub As String, nameLes As String, Period As String) "
    ''' <summary>
    ''' Makes a gzip transfer copy of the working database in АрхивыДляПересылки, but only when
    ''' checkData finds data rows. The database is copied to &lt;name&gt;.mdb, compressed to
    ''' &lt;name&gt;.mdb.zip, and the uncompressed copy is then deleted.
    ''' </summary>
    Public Sub СоздатьПересФайл(ByVal nameSub As String, ByVal nameLes As String, ByVal Period As String)
        Try
            If Not checkData() Then
                MsgBox("В базе данных нет данных для создания архива пересылки!", MsgBoxStyle.Information, "Нет данных")
                Exit Sub
            End If
            Cursor.Current = Cursors.WaitCursor

            ' The name is built as "БД_" + номерГЛР + "_RALROLIA_" + accVersionCur + "_" +
            ' subject, then "_" + forestry unless it is "(Все)", then "_" + the period text.
            ' Double quotes are stripped from the forestry name.
            Dim nameFile As String = "БД_" & номерГЛР & "_RALROLIA_" & accVersionCur & "_" & nameSub & IIf(nameLes <> "(Все)", "_" + nameLes.Replace("""", ""), "") _
                                      & "_" & My.Forms.frmMain.cmbox_ПериодОтчета.Text

            Dim strPath As String = Application.StartupPath & "\АрхивыДляПересылки\"

            ' File.Copy without overwrite throws when the target exists, so an older copy with the
            ' same name is deleted first.
            If System.IO.File.Exists(strPath + "\" + nameFile + ".mdb") Then
                System.IO.File.Delete(strPath + nameFile + ".mdb")
            End If
            System.IO.File.Copy(strBD, strPath + "\" + nameFile + ".mdb")
            ' Compress writes a single gzip stream next to the copy, under the copy's name with
            ' ".zip" added. An existing .zip of that name is overwritten by File.Create.
            Compress(strPath + "\" + nameFile + ".mdb")
            System.IO.File.Delete(strPath + nameFile + ".mdb")
            MsgBox("Создан транспортный файл " & vbNewLine & nameFile & ".mdb.zip" & vbNewLine & " и помещен в папку АрхивыДляПересылки", _
                       MsgBoxStyle.Information, "Выполнено")

        Catch ex As Exception
            MsgBox("Ошибка при создании транспортного файла!" & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, "Ошибка")
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub
#End Region
#Region "Создание структуры"
#Region "Clear Directory --ClearDirectory(ByVal pathDirectory As String)"
    ''' <summary>
    ''' Deletes only the files directly inside pathDirectory; subfolders and their files stay. There
    ''' is no error handling here, so a locked file makes the exception reach the caller.
    ''' </summary>
    Public Sub ClearDirectory(ByVal pathDirectory As String)
        Dim files As List(Of String) = IO.Directory.EnumerateFiles(pathDirectory).ToList

        For Each file In files
            System.IO.File.Delete(file)
        Next
    End Sub
#End Region
#End Region
#Region "Импорт БД"
    ''' <summary>Наидет в стартовой папке \Загрузка все базы, проверяет их на принадлежность к ОИПу.</summary>
    ''' <param name="codeSub">КодСубъекта по которым актуальный импорт</param>
    ''' <param name="codeLesn">КодЛесничества по которым актуальный импорт</param>
    ''' <remarks>ОИПовская бд не должна повреждена, для обеспечения пустой базой для загузки.</remarks>
    Public Sub ИмпортБД(ByVal codeSub As String, ByVal codeLesn As String)
        '##########################################################
        '      переменные
        '##########################################################
        Dim sqlStr As String = ""
        ' Tables copied from each source database. Form 14 also copies Данные_14ГЛР_Плюс, which is
        ' added before the first file is read.
        Dim nameTable As New List(Of String) From {"Данные_" & номерГЛР_безООПТ & "ГЛР"}
        Dim obmen As String = ""
        Dim adapter As OleDbDataAdapter
        ' Filter template shared by the SELECT from the source and the DELETE in the target. With
        ' codeLesn "*" it has one ? (the subject); otherwise it has two (subject, then forestry).
        ' Parameters are added in that order because they bind by position.
        Dim sqlWhereImport As String = "FROM {0} WHERE КодСубъектаРФ=?" & IIf(codeLesn = "*", "", " AND КодЛесничества =?")
        ' One connection to the working database is reused for every file. It is opened per file
        ' and closed after that file's commit, because Open throws on a connection that is already
        ' open.
        Dim connImportBase As OleDbConnection = New OleDbConnection(String.Format(strConnBD, strBD))
        Dim countNeedRecord As Integer = 0
        Dim importRecord As Integer = 0
        Dim Version_Imp As String = ""
        '##########################################################
        '      Сам код
        '##########################################################
        Try
            '$$$$$$$$$$$$$-----Взяли спискок фалов в папке \Загузка -----$$$$$$$$$$$$$$
            Dim listFileBase As List(Of String) = IO.Directory.EnumerateFiles(Application.StartupPath & "\Загрузка").Where(Function(ByVal file As String) file.EndsWith(".mdb")).ToList
            ' Exit Sub still runs Finally. There importRecord and countNeedRecord are both 0, so
            ' the obmen text is what gets shown.
            If listFileBase.Count = 0 Then
                obmen = "В папке Загрузка нет БД для импорта."
                Exit Sub
            End If
            For Each nameBD As String In listFileBase
                countNeedRecord = 0
                importRecord = 0

                ' Importing the working database into itself is refused by exact path comparison.
                If strBD = nameBD Then
                    obmen = "Вы пытаетесь загрузить базу из самой в себя"
                    Exit Sub
                End If

                ' ПроверкаБД returns "" for an acceptable file and sets Version_Imp from the
                ' file's Версия table. The forestry code it reports lands in sqlStr. Any message
                ' stops the whole import, and Finally shows that message.
                obmen = ПроверкаБД(nameBD, codeSub, sqlStr, Version_Imp)
                If obmen.Length > 0 Then
                    Exit Sub
                End If
                ' A fresh DataSet per file holds that file's filtered rows until they are written
                ' in the transaction below.
                Dim tableForImport As New DataSet()
                If номерГЛР = "14" And Not nameTable.Contains("Данные_14ГЛР_Плюс") Then nameTable.Add("Данные_14ГЛР_Плюс")
                Using connSourceBase As OleDbConnection = New OleDbConnection(String.Format(strConnBD, nameBD))
                    connSourceBase.Open()
                    For Each nmTable As String In nameTable
                        ' Reads only the rows of the chosen subject, and of the forestry too
                        ' unless codeLesn is "*".
                        adapter = New OleDbDataAdapter(String.Format("SELECT * " & sqlWhereImport, nmTable), connSourceBase)
                        adapter.SelectCommand.Parameters.AddWithValue("@codeSub", If(codeSub, ""))
                        If codeLesn <> "*" Then adapter.SelectCommand.Parameters.AddWithValue("@codeLesn", If(codeLesn, ""))
                        Using adapter
                            Dim loadTable As DataTable = New DataTable(nmTable)
                            adapter.Fill(loadTable)
                            If tableForImport.Tables.Contains(nmTable) Then
                                ds.Tables.Remove(nmTable)
                            End If
                            tableForImport.Tables.Add(loadTable)
                        End Using
                    Next
                End Using


                WriterTXT(fileProtocol, "".PadLeft(90, "-"), True)
                WriterTXT(fileProtocol, String.Format("{0}{1}{2}", "ДАТА:", "".PadLeft(11, " "), Now.ToString("yyyy.MM.dd HH:mm")))
                WriterTXT(fileProtocol, String.Format("{0}{1}{2}", "ДЕЙСТВИЕ:", "".PadLeft(7, " "), "Импорт информации из " & номерГЛР & " RALROLIA"))
                WriterTXT(fileProtocol, String.Format("{0}{1}{2}", "ФАЙЛ:", "".PadLeft(11, " "), nameBD))
                '$$$$$$$$$$$$$-----Открытие коннекта-----$$$$$$$$$$$$$$

                connImportBase.Open()

                ' One transaction per file covers the deletes and inserts of all its tables, so a
                ' failing row leaves the working database as it was before this file.
                Dim tran As OleDbTransaction = connImportBase.BeginTransaction()

                Try
                    Using query As OleDb.OleDbCommand = New OleDb.OleDbCommand() With {.Connection = connImportBase, .Transaction = tran}
                        '$$$$$$$$$$$$$-----ПетляНаКаждуюТаблицу-----$$$$$$$$$$$$$$
                        For Each nmTable As String In nameTable
                            Dim listColNames As List(Of String) = tableForImport.Tables(nmTable).Columns.Cast(Of DataColumn).Select(Function(col) col.ColumnName).ToList()
                            Dim listParams As List(Of String) = tableForImport.Tables(nmTable).Columns.Cast(Of DataColumn).Select(Function(col) col.ColumnName.Replace(" ", "")).ToList()
                            ' Only forestries that actually appear in the file are replaced. For
                            ' example, if the file has rows for forestries 01 and 03, the target
                            ' rows for 01 and 03 are deleted and those for 02 stay. КодЛесничества
                            ' must be a text column, or Field(Of String) throws.
                            Dim listLes As List(Of String) = tableForImport.Tables(nmTable).AsEnumerable.Select(Function(row) row.Field(Of String)("КодЛесничества")).Distinct().ToList()
                            For Each codeLesIn As String In listLes
                                query.CommandText = String.Format("DELETE " & sqlWhereImport & " AND КодЛесничества=?", nmTable)
                                query.Parameters.Clear()
                                query.Parameters.AddWithValue("@codeSub", If(codeSub, ""))
                                If codeLesn <> "*" Then query.Parameters.AddWithValue("@codeLesn", If(codeLesn, ""))
                                query.Parameters.AddWithValue("@codeLesIn", If(codeLesIn, ""))
                                query.ExecuteNonQuery()
                            Next

                            ' Column names are bracketed so names with spaces still work;
                            ' parameter names drop the spaces. For example, columns A and "B c"
                            ' give "INSERT INTO T ([A],[B c]) VALUES (@A,@Bc)". Values are added
                            ' in column order.
                            query.CommandText = String.Format("INSERT INTO {0} ({1}) VALUES ({2})", nmTable, "[" & String.Join("],[", listColNames) & "]", "@" & String.Join(",@", listParams))

                            '$$$$$$$$$$$$$-----ПетляНаКаждуюЗаписьТаблицы-----$$$$$$$$$$$$$$
                            countNeedRecord += tableForImport.Tables(nmTable).Rows.Count
                            ' Every source row is inserted. importRecord counts the successful
                            ' inserts so that Finally can compare it with countNeedRecord.
                            For row = 0 To tableForImport.Tables(nmTable).Rows.Count - 1
                                query.Parameters.Clear()

                                For col As Integer = 0 To listColNames.Count - 1
                                    ' For form "9" (exactly "9") imported from versions
                                    ' "1.0"/"1.1", target columns 14–19 take values shifted from
                                    ' the source. Column 14 gets source column 19, and columns
                                    ' 15..19 get source columns 14..18. Values that read
                                    ' "True"/"False" keep their type and empty ones stay Null; all
                                    ' others are sent as text.
                                    If ({"1.0", "1.1"}.Contains(Version_Imp) And (col > 13 And col < 20)) And номерГЛР = "9" Then

                                        ' This remapping reads source columns up to index 19, so
                                        ' the imported table needs at least 20 columns.
                                        If col = 14 Then
                                            query.Parameters.AddWithValue(listParams(col), IIf({"False", "True", ""}.Contains(tableForImport.Tables(nmTable).Rows(row)(listColNames(19)).ToString), tableForImport.Tables(nmTable).Rows(row)(listColNames(19)), tableForImport.Tables(nmTable).Rows(row)(listColNames(19)).ToString))
                                        ElseIf col > 14 Then
                                            query.Parameters.AddWithValue(listParams(col), IIf({"False", "True", ""}.Contains(tableForImport.Tables(nmTable).Rows(row)(listColNames(col - 1)).ToString), tableForImport.Tables(nmTable).Rows(row)(listColNames(col - 1)), tableForImport.Tables(nmTable).Rows(row)(listColNames(col - 1)).ToString))
                                        End If

                                    Else


                                        ' Conversion by column type: text stays text (empty as
                                        ' ""); empty dates and empty Int32 or Decimal values
                                        ' become DBNull; numbers otherwise go as text; an empty
                                        ' Boolean becomes False; any other type goes as text, or
                                        ' DBNull when empty.
                                        If tableForImport.Tables(nmTable).Columns(listColNames(col)).DataType.ToString = "System.String" Then
                                            query.Parameters.AddWithValue(listParams(col), IIf(tableForImport.Tables(nmTable).Rows(row)(listColNames(col)).ToString = "", "", tableForImport.Tables(nmTable).Rows(row)(listColNames(col)).ToString))

                                        ElseIf tableForImport.Tables(nmTable).Columns(listColNames(col)).DataType.ToString = "System.DateTime" Then
                                            query.Parameters.AddWithValue(listParams(col), IIf(tableForImport.Tables(nmTable).Rows(row)(listColNames(col)).ToString = "", DBNull.Value, tableForImport.Tables(nmTable).Rows(row)(listColNames(col))))
                                        ElseIf tableForImport.Tables(nmTable).Columns(listColNames(col)).DataType.ToString = "System.Int32" Or _
                                        tableForImport.Tables(nmTable).Columns(listColNames(col)).DataType.ToString = "System.Decimal" Then
                                            query.Parameters.AddWithValue(listParams(col), IIf(tableForImport.Tables(nmTable).Rows(row)(listColNames(col)).ToString = "", DBNull.Value, tableForImport.Tables(nmTable).Rows(row)(listColNames(col)).ToString))

                                        ElseIf tableForImport.Tables(nmTable).Columns(listColNames(col)).DataType.ToString = "System.Boolean" Then
                                            query.Parameters.AddWithValue(listParams(col), IIf(tableForImport.Tables(nmTable).Rows(row)(listColNames(col)).ToString = "", False, tableForImport.Tables(nmTable).Rows(row)(listColNames(col))))
                                        Else
                                            query.Parameters.AddWithValue(listParams(col), IIf(tableForImport.Tables(nmTable).Rows(row)(listColNames(col)).ToString = "", DBNull.Value, tableForImport.Tables(nmTable).Rows(row)(listColNames(col)).ToString))
                                        End If
                                    End If

                                Next
                                query.ExecuteNonQuery()
                                importRecord += 1
                            Next

                        Next
                    End Using
                Catch ex As Exception
                    ' After the rollback the error is written to the protocol and shown. Finally
                    ' then sees importRecord below countNeedRecord and adds the "import cancelled"
                    ' message. For example, a failure at row 40 of 100 compares 40 with 100.
                    tran.Rollback()
                    obmen = "Ошибки во время импорта: " & ex.Message
                    WriterTXT(fileProtocol, obmen)
                    MsgBox("Ошибка Импорта базы " & номерГЛР & " RALROLIA: " & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, "Oшибка")
                    Exit Sub
                End Try
                '$$$$$$$$$$$$$-----Протокол-----$$$$$$$$$$$$$$
                WriterTXT(fileProtocol, String.Format("{0}{1}{2} договоров из {3}", "ИМПОРТИРОВАНО:", "  ", importRecord.ToString, countNeedRecord.ToString))

                ' The commit comes after the protocol line is written. Closing here lets the next
                ' file's loop pass call Open again.
                tran.Commit()
                connImportBase.Close()

            Next
        Catch ex As Exception
            MsgBox("Ошибка Импорта базы " & номерГЛР & " RALROLIA: " & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, "Oшибка")
        Finally
            connImportBase.Close()
            ' Both counters are reset at the start of each file, so this comparison reflects only
            ' the last file processed.
            If importRecord <> countNeedRecord Then
                MsgBox("Импорт завершен." & vbCr & vbCr & "ВНИМАНИЕ! " & vbCr & "Из-за ошибок в загружаемых данных импорт был отменен. " & vbCr & _
                   "Подробности смотрите в ПротоколеЗагрузки.txt", MsgBoxStyle.Information, "Импорт")
            Else
                MsgBox(IIf(obmen.Length > 0, obmen, "Импорт завершен. Сформирован протокол загрузки."), MsgBoxStyle.Information, "Импорт")
            End If

        End Try

    End Sub
#Region "Проверка Базы Данных при ИМПОРТЕ - ПроверкаБД(nameBD As String, codeSub As String, obmen As String, ByRef version_Imp As String) As String"
    ''' <summary>Пробегает по обязательным таблицам и проверяет это база по назначению и субъекту</summary>
    ''' <param name="nameBD">Путь к Базе Данных которую хотим проверить</param>
    ''' <param name="codeSub">Код РФ , для которого у нас открыт файл и работаем с ним </param>
    ''' <returns>причину почему база не подходит(если есть), если 0 то всё ОК</returns>
    Public Function ПроверкаБД(ByVal nameBD As String, ByVal codeSub As String, ByRef cdLes As String, ByRef version_Imp As String) As String
        Try
            ' The three tables every acceptable source must have. The count is decreased once per
            ' table found, so 0 means all three are present.
            Dim listTables As New List(Of String) From {"Вход", "Версия", "Данные_" & номерГЛР_безООПТ & "ГЛР"}
            Dim countTable As Integer = listTables.Count
            Using conBase As New OleDbConnection(String.Format(strConnBD, nameBD))

                conBase.Open()
                Dim datatable As DataTable = conBase.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})

                For rowInd As Integer = 0 To datatable.Rows.Count - 1
                    For index As Integer = 0 To listTables.Count - 1
                        If datatable.Rows(rowInd)("TABLE_NAME").ToString = listTables(index) Then
                            countTable -= 1
                        End If
                    Next
                Next
                If countTable <> 0 Then Return "База не принадлежит АРМ " + номерГЛР + " RALROLIA или база повреждена."
                ' Cross join of Версия and Вход. Each row is checked, and the first failing test
                ' returns its message.
                Dim QueryCommand As New OleDbCommand("SELECT Версия.Версия, Версия.КодБазы, Вход.КодСубъектаРФ, Вход.КодЛесничества FROM Версия, Вход;", conBase)
                Dim reader As OleDbDataReader = QueryCommand.ExecuteReader()
                Do While (reader.Read())
                    ' The file's КодБазы must equal КодБД of the working database. The working
                    ' database's code must also equal the code registered in dict_CodesBD for
                    ' номерГЛР.
                    If Not КодБД = reader(1).ToString Then
                        Return "Загружаемый файл не является файлом АРМ " + номерГЛР + " RALROLIA."
                    Else
                        Dim codeBD As String = ""
                        dict_CodesBD.TryGetValue(номерГЛР, codeBD)
                        If Not КодБД = codeBD Then
                            Return "Неправильно настроена база - код базы не соотвествует номеру RALROLIA!"
                        End If

                    End If

                    ' The file's version is handed back so that ИмпортБД can decide whether to
                    ' remap columns for form 9.
                    version_Imp = reader(0).ToString
                    If Not codeSub = reader(2).ToString Then
                        Return "Загружаемый файл пренадлежит другому субъекту."
                    End If
                    cdLes = reader(3).ToString
                Loop
                ' The reader must be closed before QueryCommand is reused for the counts below,
                ' because the connection serves only one open reader at a time.
                reader.Close()

                Dim countData As Integer = 0
                Dim listtable As New List(Of String) From {"Данные_" & номерГЛР_безООПТ & "ГЛР"}
                If номерГЛР = "14" Then listtable.Add("Данные_14ГЛР_Плюс")
                For Each nameTable In listtable
                    ' Row counts of the data table, plus Данные_14ГЛР_Плюс for form 14, are added
                    ' together. For example, 0 and 5 gives 5, and the file is accepted.
                    QueryCommand.CommandText = String.Format("SELECT Count(КодСубъектаРФ) AS [Cnt] FROM {0};", nameTable)
                    reader = QueryCommand.ExecuteReader()
                    Do While (reader.Read())
                        countData += reader(0)
                    Loop
                    reader.Close()
                Next
                If countData = 0 Then
                    Return "Загружаемый файл не содержит информации по выбранной организации."
                Else

                    Return ""
                End If
            End Using
        Catch ex As Exception
            ' Any exception yields the same generic text; the original exception message is not
            ' returned.
            Return "Ошибка при проверке БД"
        End Try
    End Function
#End Region
#End Region
#Region "Действия с формой"
#Region "Варианты доступности вкладок --m_ДоступнФормы(param1 As Boolean)"

    ''' <summary>
    ''' param True means the organization is confirmed: the subject and forestry combos and
    ''' Подтвердить are disabled, while Изменить and the work panels are enabled. False reverses
    ''' every switch. The report period stored in the database, if any, is then shown in the period
    ''' combo.
    ''' </summary>
    Public Sub m_ДоступнФормы(ByVal param1 As Boolean)
        frmMain.cmbox_СубъектРФ.Enabled = Not param1
        frmMain.cmbox_Лесничество.Enabled = Not param1
        frmMain.btn_Подтвердить.Enabled = Not param1
        frmMain.btn_Изменить.Enabled = param1
        frmMain.Panel_1_Импортировать.Enabled = param1
        frmMain.Panel_2_ВыборБДОИП24.Enabled = param1
        frmMain.Panel_3_ВыборПериодОтчета.Enabled = param1
        frmMain.Panel_7_Перессылка.Enabled = param1
        ' ВзятьПериодОтчета returns "" when no period is stored, and in that case the combo text
        ' is left as it was.
        Dim periodReport As String = ВзятьПериодОтчета()
        If Not String.IsNullOrEmpty(periodReport) Then frmMain.cmbox_ПериодОтчета.Text = periodReport
    End Sub

#End Region
#End Region
#Region "Обновление списков Организации --m_ОбновлениеСписковСубЛесн(_cmbox_СубъектРФ As ComboBox, _cmbox_Лесничество As ComboBox,  _cmbox_ПериодОтчета As ComboBox, Optional Mode As Integer = 0)"
    ''' <summary>Обновляет списки Субъектов и Лесничеств, в используется в варианте Ведения БД из АйДи организации</summary>
    ''' <param name="cmbox_СубъектРФ"> Элемент Комбобокс Субъекты  </param>
    ''' <param name="cmbox_Лесничество">Элемент Комбобокс Лесничества </param>
    ''' <param name="cmbox_ПериодОтчета">Элемент Комбобокс Периоыд Отчета </param>
    ''' <param name="Mode">во время запусков обнавляем  словарь РФ (0=по умолчанию, 1=не по умолчанию)</param>
    ''' <param name="modeForm">во время запусков обнавляем  словарь ЛЕС (0=по умолчанию-только лесничества, 1= VBA_ЛесничестваЛесхозы)</param>
    ''' <remarks></remarks>
    Public Sub m_ОбновлениеСписковСубЛесн(ByRef cmbox_СубъектРФ As ComboBox, ByRef cmbox_Лесничество As ComboBox, ByRef cmbox_ПериодОтчета As ComboBox, Optional Mode As Integer = 0, Optional modeForm As Integer = 4)
        Try
            Dim dvAD As DataView
            Dim strFilter As String

            If Mode = 0 Then
                ' Each combo binds to the table's DefaultView, which is shared. Setting RowFilter
                ' here also changes any other control bound to the same view.
                dvAD = ds.Tables("Словарь_СубъектовРФ").DefaultView
                With cmbox_СубъектРФ
                    dvAD.RowFilter = ""
                    .DisplayMember = "НаименованиеСубъектаРФ"
                    .ValueMember = "КодСубъектаРФ"
                    If Not КодСубъекта = "" Then dvAD.RowFilter = "КодСубъектаРФ='" & КодСубъекта & "'"
                    .DataSource = dvAD
                    .SelectedIndex = 0
                End With

                dvAD = ds.Tables("Сл_Период").DefaultView
                With cmbox_ПериодОтчета
                    dvAD.RowFilter = ""
                    .ValueMember = "ДатаПереода"
                    .DisplayMember = "ДатаПереода"
                    .DataSource = dvAD
                End With
            End If

            ' modeForm 0 uses the forestry list without the "(Все)" row; the default value 4 uses
            ' the list that has it.
            If modeForm = 0 Then
                dvAD = ds.Tables("Словарь_Лесничеств_БезВсе").DefaultView
            Else
                dvAD = ds.Tables("Словарь_Лесничеств").DefaultView
            End If


            With cmbox_Лесничество
                ' The subject comes from КодСубъекта, or from the first field of the selected
                ' subject row when КодСубъекта is "". For example, subject "05" with forestry "12"
                ' gives "КодСубъектаРФ='05' AND КодЛесничества='12'".
                strFilter = "КодСубъектаРФ='" & IIf(КодСубъекта <> "", КодСубъекта, cmbox_СубъектРФ.SelectedItem(0)) & "'"
                If КодЛесничества <> "" And КодЛесничества <> "*" Then
                    strFilter += " AND КодЛесничества='" + КодЛесничества + "'"
                Else

                End If
                ' With forestry "*" or "", the filter becomes "КодСубъектаРФ='05' OR
                ' КодСубъектаРФ='00'", so the "(Все)" row with subject '00' stays in the list.
                ' SelectedIndex 0 throws on an empty view, and that error is caught below.
                If КодЛесничества = "*" Or КодЛесничества = "" Then strFilter += " OR КодСубъектаРФ='00'"
                dvAD.RowFilter = strFilter
                .DataSource = dvAD
                .DisplayMember = "НаименованиеЛесничества"
                .ValueMember = "КодЛесничества"
                .SelectedIndex = 0

            End With

        Catch ex As Exception
            MsgBox("Ошибка при заполнении списков Словарь_СубъектовРФ.mdb - ОбновлениеСписковСубЛесн", MsgBoxStyle.Exclamation, "Oшибка")
        End Try
    End Sub
#End Region
#Region "Взять СПРАВОЧНЫЕ СЛОВАРИ --m_ВзятьСловари() As Boolean"
    ''' <summary>Взять словари из базы Арм</summary>
    ''' <returns>Updete Ds</returns>
    ''' <remarks></remarks>
    Public Function m_ВзятьСловари() As Boolean
        Try
            Dim formNumbers As String = ""

            ' The two parallel lists must line up, or the tables would be stored under the wrong
            ' names. Nothing is loaded when their lengths differ.
            If listNameTbl.Count <> listQuerries.Count Then
                Return False
            End If

            Using con As OleDbConnection = New OleDbConnection(String.Format(strConnBD, strBD))
                con.Open()
                For index As Integer = 0 To listNameTbl.Count - 1
                    formNumbers = listNumGLR(index)
                    ' Substring test against the comma-joined list of form numbers for this index.
                    If formNumbers.Contains(номерГЛР_безООПТ) Then


                        Using adapSlovar As OleDbDataAdapter = New OleDbDataAdapter(listQuerries(index), con)
                            Dim dt_table = New DataTable(listNameTbl(index))
                            adapSlovar.Fill(dt_table)
                            ' An existing table of the same name is removed first, so repeated
                            ' calls refresh ds instead of failing on a duplicate name. If a later
                            ' query fails, the function returns False and ds is left partly
                            ' refreshed.
                            If ds.Tables.Contains(listNameTbl(index)) Then
                                ds.Tables.Remove(listNameTbl(index))
                            End If
                            ds.Tables.Add(dt_table)

                        End Using
                    End If
                Next

            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region
#Region "вход --ИзменитьВход(ByVal param As Boolean, codeSub As String, codeLesn As String)"
    'Изменение таблицы вход. Доступности формы назначаются в подпрограмме m_ДоступнФормы .вызывает m_ДоступнФормы(param) 
    Public Sub ИзменитьВход(ByVal param As Boolean, ByVal codeSub As String, ByVal codeLesn As String)
        ' A row is written only on confirmation with a non-empty subject. Existing Вход rows are
        ' not removed here. Only КодСубъекта is updated in memory; КодЛесничества is left
        ' unchanged.
        If param AndAlso Not String.IsNullOrEmpty(codeSub) Then
            Using conVhod As OleDbConnection = New OleDbConnection(String.Format(strConnBD, strBD))
                conVhod.Open()
                Dim query As OleDb.OleDbCommand = New OleDb.OleDbCommand()
                query.Connection = conVhod
                ' INSERT without a column list: Вход must have exactly two columns, subject and
                ' then forestry, in that order.
                query.CommandText = "INSERT INTO Вход VALUES(?,?)"
                query.Parameters.AddWithValue("@codeSub", codeSub)
                query.Parameters.AddWithValue("@codeLesn", If(codeLesn, ""))
                query.ExecuteNonQuery()
                КодСубъекта = codeSub
            End Using
        End If
        m_ДоступнФормы(param)
    End Sub

#End Region
#Region "очистить вход -- function ОчиститьВход(Tag_) As boolean"
    ''' <summary>
    ''' Очистка Вход и Данные_номерГЛР
    ''' </summary>
    ''' <param name="tag_">"1" -полная очистка, "8"- для считернул, для обновления "КодСубъекта" и "КодЛесничества"</param>
    ''' <returns>операция выполнена</returns>

    Public Function ОчиститьВход(ByVal tag_ As String) As Boolean
        Try

            ' tag_ "8" clears data and words the warning that way. Any other tag is treated as a
            ' change of organization. Cancel stops the method before anything is deleted.
            Dim result As DialogResult = MessageBox.Show("ВНИМАНИЕ!" & vbNewLine & _
                                                           "При " & IIf(tag_ = 8, "очистке БД", "изменении наименования организации") & " будут удалены все данные! Для продолжения нажмите ОК, чтобы отменить действие Cancel!", _
            IIf(tag_ = 8, "Очистка БД " & номерГЛР & " RALROLIA", "Смена огранизации"), MessageBoxButtons.OKCancel, _
            MessageBoxIcon.Information)

            If result = DialogResult.Cancel Then
                Return False
            End If
            Dim query As OleDb.OleDbCommand = New OleDb.OleDbCommand()
            Using conDeleteBase As OleDbConnection = New OleDbConnection(String.Format(strConnBD, strBD))
                conDeleteBase.Open()
                For Each nameTable As String In listTables

                    ' Every table in listTables is emptied. With tag_ 8, Вход and ПериодОтчета are
                    ' kept, so the chosen organization and period survive a data clear.
                    If Not (tag_ = 8 And {"Вход", "ПериодОтчета"}.Contains(nameTable)) Then
                        query = New OleDb.OleDbCommand()
                        query.Connection = conDeleteBase
                        query.CommandText = String.Format("DELETE FROM {0}", nameTable)
                        query.ExecuteNonQuery()

                    End If
                Next
            End Using
            ' Param False makes WriterTXT overwrite the protocol with a single empty line, which
            ' clears it.
            WriterTXT(fileProtocol, "", False)
            If tag_ <> 8 Then m_ДоступнФормы(False)
            MsgBox(IIf(tag_ = 8, "Данные очищены", "Программа готова к настройке организации."), MsgBoxStyle.Information, "Выполнено")

            Return True
        Catch ex As Exception
            MsgBox("Ошибка при попытке очистить БД", MsgBoxStyle.Exclamation, "Oшибка")
            Return False
        End Try
    End Function
#End Region
#Region "считывание файлового потока --ReaderTXT(ByRef nameFile As String) As List(Of String)"
    ''' <summary>для того чтобы считать файл в стиле  TXT в строку</summary>
    ''' <param name="nameFile"> Путь к файлу TXT, который хотим считать</param>
    ''' <returns>List(Of String) Листонил со строками файла </returns>
    Public Function ReaderTXT(ByRef nameFile As String) As List(Of String)
        ' Reads the file line by line into a list. The loop adds each line before testing it, so
        ' the final Nothing from ReadLine is also added. For example, a two-line file gives three
        ' items, the last one Nothing.
        Dim listStr As New List(Of String)
        Dim str1 As String = ""
        Dim objReader As New System.IO.StreamReader(nameFile)
        Do While Not str1 Is Nothing
            str1 = objReader.ReadLine()
            listStr.Add(str1)
        Loop
        objReader.Close()
        Return listStr
    End Function
#End Region
#Region "m_ПроверкаСуществНеобхПапок --"
    ''' <summary>
    ''' The two output folders are created when missing. Any other folder in nameFolders that is
    ''' missing stops start-up: a message is shown and the result is False.
    ''' </summary>
    Public Function m_ПроверкаСуществНеобхПапок() As Boolean
        For Each nmFolder As String In nameFolders
            If Not System.IO.Directory.Exists(Application.StartupPath & "\" & nmFolder) Then
                If {"АрхивыДляПересылки", "Загрузка"}.Contains(nmFolder) Then
                    System.IO.Directory.CreateDirectory(Application.StartupPath & "\" & nmFolder)
                Else
                    MsgBox("Невозможно запустить программу: " & vbNewLine & "в директории с программой нет папки " + _
                               nmFolder + ", необходимой для работы программы!", MsgBoxStyle.Exclamation, "Запуск")
                    Return False
                End If
            End If

        Next

        Return True
    End Function

#Region "Взять Период Отчета --function ВзятьПериодОтчета() As String"
    ''' <summary>Взять инфо из таблицы ПериодОтчета бд </summary>
    ''' <returns>дату периода отчета</returns>
    Public Function ВзятьПериодОтчета() As String
        ' Returns the first column of the first ПериодОтчета row as text. It returns "" when the
        ' table is empty, or after showing a message on error.
        Try
            Using con As OleDbConnection = New OleDbConnection(String.Format(strConnBD, strBD))
                con.Open()
                Dim QueryCommand As New OleDbCommand("SELECT * FROM ПериодОтчета", con)
                Dim reader As OleDbDataReader = QueryCommand.ExecuteReader()
                If reader.HasRows Then
                    Do While (reader.Read())
                        ' Return inside the loop ends it at the first row, and Using still
                        ' disposes the connection.
                        Return CType(reader(0), String)
                    Loop
                End If


            End Using
        Catch ex As Exception
            MsgBox("Ошибка при взятии инфо об периоде отчета: " & vbNewLine & _
                   ex.Message, MsgBoxStyle.Exclamation, "Oшибка")
        End Try
        Return ""
    End Function
#End Region
#Region "ВводПериодОтчета -- ВводПериодОтчета(dateReport As String)"
    ''' <summary>
    ''' Keeps exactly one row in ПериодОтчета by deleting the old one and inserting the new one. The
    ''' date is parsed with the current culture, and any parse or SQL error is shown in a message
    ''' box.
    ''' </summary>
    Public Sub ВводПериодОтчета(ByVal dateReport As String)
        Try
            Using con As OleDbConnection = New OleDbConnection(String.Format(strConnBD, strBD))
                con.Open()
                Dim query As OleDb.OleDbCommand = New OleDb.OleDbCommand()
                query.Connection = con
                query.CommandText = String.Format("DELETE FROM ПериодОтчета")
                query.ExecuteNonQuery()
                ' The date literal is written month first, as the # literal syntax reads it: day 5
                ' of month 3 becomes #3/5/<year>#.
                query.CommandText = String.Format("INSERT INTO ПериодОтчета VALUES (#{1}/{0}/{2}#)", Date.Parse(dateReport).Day, Date.Parse(dateReport).Month, Date.Parse(dateReport).Year)
                query.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            MsgBox("Ошибка при вводе отчета: " & vbNewLine & _
                   ex.Message, MsgBoxStyle.Exclamation, "Oшибка")
        End Try
    End Sub
#End Region
#Region "Названия COLUMN для dvgrid --nameColumns() As String()"
    ''' <summary>
    ''' Grid header texts for the current form. The position of each text must match the position of
    ''' its column in the grid's table; for example, form 14 has 15 headers, which is the cell count
    ''' deleteRow checks. An unknown form gets a single empty header.
    ''' </summary>
    Public Function nameColumns() As String()
        If номерГЛР_безООПТ = "9" Then
            Return New String() {"КС", "КЛ", "Лесничество", "id", "Право пользования", "Заготовка древесины, тыс. куб. м", _
                                      "Заготовка древесины при остальных видах, тыс. куб. м", "Заготовка живицы, тыс. куб. м", "Заготовка и сбор недревесных лесн. ресурсов, га", _
                                      "Заготовка пищевых лесн. ресурсов и сбор лек. средств, га", "Осуществление видов дея-ти в сфере охотнич. хоз-ва, га", _
                                      "Ведение сельского хоз-ва, га", "Осуществление научно-исследовательской дея-ти, га", "Осуществление рекреационной дея-ти, га", _
                                      "Создание лесн. плантаций и их экспл-ия, га", "Выращивание лесн. плодовых, ягодных и пр. растений, га", _
                                      "Выполнение работа по геолог. изучению недр и пр., га", "Строительство и экспл-ия водохранилищ и иных вод. объектов, га", _
                                      "Строительство, рекон-ия, экспл-ия лин. объектов, га", "Переработка древесины и иных лесн. ресурсов, га", _
                                      "Осуществление религиозной дея-ти, га", "Выращивание посад. материала лесн. растений, тыс. шт", "Иные виды, опред. в части 2 ст. 6 ЛК РФ, га", _
                                      "Выполнение изыскательских работ, га"}
        ElseIf номерГЛР_безООПТ = "15" Then
            Return New String() {"КС", "КЛ", "Лесничество", "КM", "Виды мероприятий", "Ед. изм.", "Доступ", "Код стр.", "Сумма", "Сумма2", "Меньше", "НомерВкладки", _
                                 "Годовой объем мероприятий, УСТАНОВЛЕННЫЙ лесным планом  или лесохозяйственным регламентом", "Годовой объем мероприятий, ВЫПОЛНЕННЫЙ"}
        ElseIf номерГЛР_безООПТ = "16" Then
            Return New String() {"КС", "КЛ", "Лесничество", "КM", "Виды мероприятий", "Ед. изм.", "Доступ", "Код стр.", "БольшеСуммы", "Вкладка", _
                                                 "Годовой объем мероприятий, УСТАНОВЛЕННЫЙ лесным планом  или лесохозяйственным регламентом", "Годовой объем мероприятий, ВЫПОЛНЕННЫЙ"}
        ElseIf номерГЛР_безООПТ = "4" Then

            Return New String() {"КС", "КЛ", "Лесничество", "Уч. лесничество", "Реквизиты по материалам, номер", "Реквизиты по материалам, дата", _
                                                 "Реквизиты в системе координат, номер", "Реквизиты в системе координат, дата", "Площадь, га", _
                                                 "Кол-во лесн. кварталов, шт.", "Кол-во лесотаксац. выделов, шт", "Кроме того площадь лесов, без лесоустр-ва, га"}
        ElseIf номерГЛР_безООПТ = "8" Then
            Return New String() {"Лесничество", "КС", "КЛ", "КодКЛ", "КодВидаРубок", "Виды рубок", "Доступ", "Сумма", "Сумма2", "Ед. изм.", "Код стр.", _
                                        "Объем РАСЧЁТНОЙ лесосеки, ВСЕГО", "Объем РАСЧЁТНОЙ лесосеки по хвойному хоз-ву, ИТОГО", "Объем РАСЧЁТНОЙ лесосеки по хвойному хоз-ву, в т.ч.: сосна", "Объем РАСЧЁТНОЙ лесосеки по хвойному хоз-ву, в т.ч.: ель", "Объем РАСЧЁТНОЙ лесосеки по хвойному хоз-ву, в т.ч.: др. породы", _
                                        "Объем РАСЧЁТНОЙ лесосеки по твёрдолиств. хоз-ву, ИТОГО", "Объем РАСЧЁТНОЙ лесосеки по твёрдолиств. хоз-ву, в т.ч.: дуб", "Объем РАСЧЁТНОЙ лесосеки по твёрдолиств. хоз-ву, в т.ч.: бук", "Объем РАСЧЁТНОЙ лесосеки по твёрдолиств. хоз-ву, в т.ч.: др. породы", _
                                        "Объем РАСЧЁТНОЙ лесосеки по мягколиств. хоз-ву, ИТОГО", "Объем РАСЧЁТНОЙ лесосеки по мягколиств. хоз-ву, в т.ч.: береза", "Объем РАСЧЁТНОЙ лесосеки по мягколиств. хоз-ву, в т.ч.: осина", "Объем РАСЧЁТНОЙ лесосеки по мягколиств. хоз-ву, в т.ч.: др. породы", _
                                        "Объем ФАКТИЧЕСКОГО исп-ия, ВСЕГО", "Объем ФАКТИЧЕСКОГО исп-ия по хвойному хоз-ву, ИТОГО", "Объем ФАКТИЧЕСКОГО исп-ия по хвойному хоз-ву, в т.ч.: сосна", "Объем ФАКТИЧЕСКОГО исп-ия по хвойному хоз-ву, в т.ч.: ель", "Объем ФАКТИЧЕСКОГО исп-ия по хвойному хоз-ву, в т.ч.: др. породы", _
                                        "Объем ФАКТИЧЕСКОГО исп-ия по твёрдолиств. хоз-ву, ИТОГО", "Объем ФАКТИЧЕСКОГО исп-ия по твёрдолиств. хоз-ву, в т.ч.: дуб", "Объем ФАКТИЧЕСКОГО исп-ия по твёрдолиств. хоз-ву, в т.ч.: бук", "Объем ФАКТИЧЕСКОГО исп-ия по твёрдолиств. хоз-ву, в т.ч.: др. породы", _
                                        "Объем ФАКТИЧЕСКОГО исп-ия по мягколиств. хоз-ву, ИТОГО", "Объем ФАКТИЧЕСКОГО исп-ия по мягколиств. хоз-ву, в т.ч.: береза", "Объем ФАКТИЧЕСКОГО исп-ия по мягколиств. хоз-ву, в т.ч.: осина", "Объем ФАКТИЧЕСКОГО исп-ия по мягколиств. хоз-ву, в т.ч.: др. породы"}
        ElseIf номерГЛР_безООПТ = "14" Then
            Return New String() {"КС", "КЛ", "КодОЛС", "PRT", "КодПороды", "Объект лес. семеноводства", _
                                        "Уч. лесничество", "Урочище", "Квартал", "Выделы", "Площадь", "Видовая порода", "Аттестация", "Семеношение", "Количество"}
        End If
        Return {""}
    End Function
#End Region
#End Region
#Region "функции Компресии и Декомпресии -- Compress(nameFile As String) /// Decompress(fi As FileInfo)"
    ''' <summary>Компрессия файла</summary>
    ''' <param name="nameFile">Путь к файлу</param>
    Private Sub Compress(ByVal nameFile As String)
        ' Gzip-compresses one file to "<name>.zip" beside it. Hidden files and files that already
        ' end in ".zip" are skipped, and in that case no output is created.
        Dim fi As FileInfo = New FileInfo(nameFile)

        ' Get the stream of the source file.
        Using inFile As FileStream = fi.OpenRead()

            ' Create the compressed file.
            If (File.GetAttributes(fi.FullName) And FileAttributes.Hidden) <> FileAttributes.Hidden And fi.Extension <> ".zip" Then
                Using outFile As FileStream = File.Create(fi.FullName & ".zip")
                    Using gzStream As GZipStream = New GZipStream(outFile, CompressionMode.Compress)
                        ' Copy the source file into the compression stream.
                        inFile.CopyTo(gzStream)
                        Console.WriteLine("Compressed {0} from {1} to {2} bytes.", fi.Name, fi.Length.ToString(), outFile.Length.ToString())
                    End Using
                End Using
            End If
        End Using
    End Sub
    Private Sub Decompress(ByVal fi As FileInfo)
        ' Get the stream of the source file.
        Using inFile As FileStream = fi.OpenRead()
            ' Get original file extension, for example
            ' "doc" from report.doc.gz.
            Dim curFile As String = fi.FullName
            ' Strips only the last extension: "a.mdb.zip" becomes "a.mdb", and an existing file of
            ' that name is overwritten.
            Dim origName As String = curFile.Remove(curFile.Length - fi.Extension.Length)

            ' Create the decompressed file.
            Using outFile As FileStream = File.Create(origName)
                Using gzStream As GZipStream = New GZipStream(inFile, CompressionMode.Decompress)
                    ' Copy the decompression stream
                    ' into the output file.
                    gzStream.CopyTo(outFile)
                    Console.WriteLine("Decompressed: {0}", fi.Name)
                End Using
            End Using
        End Using
    End Sub
#End Region
#Region " Compress / Decompress Directory -- CompressFile/ DecompressFile/ CompressDirectory / DecompressFile(sOutFile)"
    ' Compress a file or folder
    Public Sub CompressFile(sDir As String, sRelativePath As String, zipStream As GZipStream)
        'Compress file name
        Dim chars As Char() = sRelativePath.ToCharArray()
        ' Record layout: Int32 count of name characters, the characters (two bytes each), Int32
        ' byte count, then the file bytes. DecompressFile reads them back in this order.
        zipStream.Write(BitConverter.GetBytes(chars.Length), 0, Marshal.SizeOf(GetType(Int32)))
        ' Each character is written as two bytes from BitConverter, in the machine's byte order.
        ' DecompressFile reads them back the same way.
        For Each c As Char In chars
            zipStream.Write(BitConverter.GetBytes(c), 0, UnicodeEncoding.CharSize)
        Next

        'Compress file content
        Dim bytes As Byte() = IO.File.ReadAllBytes(System.IO.Path.Combine(sDir, sRelativePath))
        zipStream.Write(BitConverter.GetBytes(bytes.Length), 0, Marshal.SizeOf(GetType(Int32)))
        zipStream.Write(bytes, 0, bytes.Length)

    End Sub

    ' Decompress a file or folder
    Public Function DecompressFile(sDir As String, zipStream As GZipStream) As Boolean
        'Decompress file name
        ' ReadBytes reads on until it has the count or the stream ends; one Read of a GZipStream
        ' may return less.
        Dim bytes As Byte() = New BinaryReader(zipStream).ReadBytes(Marshal.SizeOf(GetType(Int32)))

        ' Fewer than four bytes means the stream has ended. The False result tells a caller to
        ' stop reading records.
        If bytes.Length < Marshal.SizeOf(GetType(Int32)) Then
            Return False
        End If

        Dim iNameLen As Integer = BitConverter.ToInt32(bytes, 0)
        Dim sb As New System.Text.StringBuilder()
        ' Reads back exactly iNameLen two-byte characters to rebuild the relative path that
        ' CompressFile stored.
        For i As Integer = 0 To iNameLen - 1
            bytes = New BinaryReader(zipStream).ReadBytes(UnicodeEncoding.CharSize)
            Dim c As Char = BitConverter.ToChar(bytes, 0)
            sb.Append(c)
        Next
        Dim sFileName As String = sb.ToString()

        'Decompress file content

        bytes = New BinaryReader(zipStream).ReadBytes(Marshal.SizeOf(GetType(Int32)))
        Dim iFileLen As Int32 = BitConverter.ToInt32(bytes, 0)

        ' If the stream ends early, bytes is shorter than iFileLen, and the Write below throws.
        bytes = New BinaryReader(zipStream).ReadBytes(iFileLen)
        ' The stored relative path is joined to sDir, and any missing subfolders are created
        ' before the file is written.
        Dim sFilePath As String = System.IO.Path.Combine(sDir, sFileName)
        Dim sFinalDir As String = System.IO.Path.GetDirectoryName(sFilePath)
        If Not System.IO.Directory.Exists(sFinalDir) Then
            System.IO.Directory.CreateDirectory(sFinalDir)
        End If

        Using sw As New System.IO.FileStream(sFilePath, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None)
            sw.Write(bytes, 0, iFileLen)
        End Using
        Return True

    End Function
    ' Compress a directory
    Public Sub CompressDirectory(sInDir As String, sOutFile As String)
        ' Every file under sInDir, including those in subfolders, is written as one record into a
        ' single gzip stream.
        Dim sFiles As String() = System.IO.Directory.GetFiles(sInDir, "*.*", System.IO.SearchOption.AllDirectories)

        ' Length of the prefix cut from each path. For "C:\a" (4 chars) it is 5, so "C:\a\b\c.txt"
        ' becomes "b\c.txt"; "C:\a\" gives 5 as well.
        Dim iDirLen As Integer = IIf(sInDir(sInDir.Length - 1) = Path.DirectorySeparatorChar, sInDir.Length, sInDir.Length + 1)

        Using outFile As New FileStream(sOutFile, FileMode.Create, FileAccess.Write, FileShare.None)
            Using str As New GZipStream(outFile, CompressionMode.Compress)
                For Each sFilePath As String In sFiles
                    Dim sRelativePath As String = sFilePath.Substring(iDirLen)
                    CompressFile(sInDir, sRelativePath, str)
                Next
            End Using
        End Using
    End Sub


#End Region
#Region "m_ВзятьИнфоВход(ByRef КодСубъекта As String, ByRef КодЛесничества As String) As Boolean"
    ''' <summary>
    ''' The ByRef parameters share their names with the module's fields and hide them here, so it is
    ''' the caller's variables that receive the subject and forestry. accVersionCur and КодБД are
    ''' set directly. With several rows the last row wins; with none, both codes stay "" and True is
    ''' still returned.
    ''' </summary>
    Public Function m_ВзятьИнфоВход(ByRef КодСубъекта As String, ByRef КодЛесничества As String) As Boolean
        Try
            КодСубъекта = ""
            КодЛесничества = ""
            Using con As OleDbConnection = New OleDbConnection(String.Format(strConnBD, strBD))
                con.Open()
                Dim QueryCommand As New OleDbCommand("SELECT Вход.КодСубъектаРФ, Вход.КодЛесничества, Версия.Версия, Версия.КодБазы FROM Вход, Версия;", con)
                Dim reader As OleDbDataReader = QueryCommand.ExecuteReader()
                If reader.HasRows Then
                    Do While (reader.Read())

                        КодСубъекта = reader(0).ToString
                        КодЛесничества = reader(1).ToString
                        accVersionCur = reader(2).ToString
                        КодБД = reader(3).ToString
                    Loop
                End If
                reader.Close()
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region
#Region "СЖАТЬ СТАРУЮ БАЗУ -- Sub три шт."
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)> _
    Public Sub СжатьБазу()
        Try
            ' Сжимает base_
            Dim pathBase As String = strBD, pathTemp As String
            Dim jetEngine As JRO.JetEngine
            ' The temporary name is formed by inserting "_Temp" before the last four characters,
            ' so "C:\x\base.mdb" becomes "C:\x\base_Temp.mdb".
            pathTemp = Left(pathBase, Len(pathBase) - 4) & "_Temp" & Right(pathBase, 4)
            jetEngine = New JRO.JetEngineClass()
            ' The database is compacted into the temporary file, which is then copied over the
            ' original and deleted. No connection may hold the database open while this runs.
            jetEngine.CompactDatabase(" Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & pathBase & ";Jet OLEDB:Engine Type=5", " Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & pathTemp & ";Jet OLEDB:Engine Type=5")
            FileCopy(pathTemp, pathBase)
            Kill(pathTemp)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
#End Region
#Region "записать ПротоколЗагрузки.txt --WriterTXT(ByRef nameFile As String, ByRef strNew As String, Optional Param As Boolean = True)"
    ''' <summary>
    ''' Param True appends to nameFile and False overwrites it; the file is created when absent.
    ''' Text is written in code page 1251, and write errors are shown, not thrown.
    ''' </summary>
    Public Sub WriterTXT(ByRef nameFile As String, ByRef strNew As String, Optional ByVal Param As Boolean = True)
        Try

            Using objWriter As New System.IO.StreamWriter(nameFile, Param, System.Text.Encoding.GetEncoding(1251))
                objWriter.WriteLine(strNew)
                objWriter.Close()
            End Using
        Catch ex As Exception
            MsgBox("Ошибки при записи в файл " & nameFile, MsgBoxStyle.Exclamation, "Ошибки")
        End Try
    End Sub
#Region "Удаление файла с проверкой на открытие в блокноте  -- function deleteFileTXT(nameFile As String) As Boolean"
    ''' <summary>
    ''' Before deleting, ends every notepad process whose window title contains the file name
    ''' without extension. For example, "ПротоколЗагрузки.txt" matches titles containing
    ''' "ПротоколЗагрузки". It returns False if ending a process or deleting the file throws.
    ''' </summary>
    Public Function deleteFileTXT(ByVal nameFile As String) As Boolean
        Try
            If System.IO.File.Exists(nameFile) Then
                For Each clProcess As Process In Process.GetProcessesByName("notepad")
                    If InStr(clProcess.MainWindowTitle, System.IO.Path.GetFileNameWithoutExtension(nameFile)) > 0 Then clProcess.Kill()
                Next
                System.IO.File.Delete(nameFile)
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region
#End Region

#Region "CHECK data -- checkData()"
    ''' <summary>
    ''' проверка на нэлы в таблице для  записывания протокола импорта
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Function checkData() As Boolean
        ' Counts rows in the current data table, and for form 14 also in its _Плюс table. The
        ' result is True only when the total is above 0; an error gives False, which
        ' СоздатьПересФайл reports as "no data".
        Dim NumCount As Integer = 0
        Dim NumCountAll As Integer = 0
        Dim nameTab As New List(Of String) From {""}
        If номерГЛР = "14" Then nameTab.Add("_Плюс")
        Try
            Using conHas As OleDbConnection = New OleDbConnection(String.Format(strConnBD, strBD))
                conHas.Open()
                For Each item As String In nameTab
                    ' nameTab holds table-name suffixes: "" gives Данные_9ГЛР for form 9, and
                    ' "_Плюс" gives Данные_14ГЛР_Плюс.
                    Dim cmdd As OleDbCommand = New OleDbCommand(String.Format("SELECT Count(КодСубъектаРФ) AS Cnt FROM Данные_{0}ГЛР{1};", номерГЛР_безООПТ, item), conHas)
                    NumCount = CInt(cmdd.ExecuteScalar())
                    NumCountAll = NumCountAll + NumCount
                Next

            End Using
            Return NumCountAll > 0
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region
#Region "m_СоздатьБДПоНомеруГЛР() "
    ''' <summary>Создание Лесных баз в зависимости от номера RALROLIA.
    ''' Использование Креационных баз. Мы изначально создаем папку с лесными базами. 
    ''' Загружаемые БД по RALROLIA должны включать чиловой параметр (версиюГЛР) ,чтобы различать их. 
    ''' К примеру "БД_XXX_RALROLIA_1.0"  или "БД_XXX_RALROLIA_1.1"(тип_ГЛРЦифра_RALROLIA_версия).
    ''' </summary>

    Public Sub m_СоздатьБДПоНомеруГЛР()
        ' Runs only while strBD still names the template database, whose path contains "XXX".
        ' Otherwise the current database is kept as it is.
        If Not strBD.Contains("XXX") Then
            Exit Sub
        End If
        Dim versionGlr As String = "1.0"
        dict_Version.TryGetValue(номерГЛР, versionGlr)
        Dim ooptMO As String = IIf(номерГЛР.Contains("ООПТ"), "ООПТ", IIf(номерГЛР.Contains("МО"), "МО", ""))
        ' For example, "9_ООПТ" with version "1.0" gives "БД_9_RALROLIA_ООПТ_1.0". The template name
        ' checked below puts the suffix after the version instead.
        Dim NewBd As String = "БД_" & номерГЛР_безООПТ & "_RALROLIA_" & ooptMO & IIf(ooptMO = "", "", "_") & versionGlr
        Dim codeBD As String = ""
        Dim localPath As String = Application.StartupPath
        ' An existing database for this form is reused as it is; a copy is made only when it is
        ' missing and the template file exists.
        If Not System.IO.File.Exists(localPath + "\" + NewBd + ".mdb") Then
            If System.IO.File.Exists(localPath + "\БД_XXX_RALROLIA_1.0" & IIf(ooptMO = "", "", "_") & ooptMO & ".mdb") Then
                ' The copy is made from the file at strBD, which at this point is the template
                ' path.
                System.IO.File.Copy(strBD, localPath + "\" + NewBd + ".mdb")

                '#################################
                Using conn As OleDbConnection = New OleDbConnection(String.Format(strConnBD, localPath + "\" + NewBd + ".mdb"))
                    conn.Open()
                    Dim query As OleDb.OleDbCommand = New OleDb.OleDbCommand()
                    query.Connection = conn
                    ' The new copy's Версия row receives the code registered for номерГЛР and the
                    ' version. A failure is shown, but the copy stays in place.
                    dict_CodesBD.TryGetValue(номерГЛР, codeBD)
                    query.CommandText = "UPDATE Версия SET КодБазы=?, Версия=?;"
                    query.Parameters.AddWithValue("@codeBD", If(codeBD, ""))
                    query.Parameters.AddWithValue("@versionGlr", If(versionGlr, ""))
                    Try
                        query.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox("Ошибка при создании копий БД: " & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, "Ошибка")
                    Finally
                    End Try
                End Using
                '#################################
            Else
                MsgBox("Нечего не могу сделать, пардон")
            End If
        End If
        ' strBD is switched to the per-form path in every branch that reaches this line, so later
        ' routines open that file.
        strBD = localPath + "\" + NewBd + ".mdb"

    End Sub
#End Region
#Region "m_ОбновитьСловари() Обновление Словаря по саттусу  Справочники"
    Public Sub m_ОбновитьСловари()
        ' The keys are the GetColumns numbers. Each Excel sheet must be named after its table, with
        ' the columns listed there.
        Dim dictDic As New Dictionary(Of Integer, String) From {{1, "Словарь_УчастковыхЛесничеств"},
                                                             {3, "Словарь_СубъектовРФ"},
                                                             {2, "Словарь_Лесничеств"}}
        Dim strParams As String = ""
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim open As New OpenFileDialog

            With open
                .Title = "Выбор файла для загрузки словаря "
                .InitialDirectory = Application.StartupPath
                .Filter = "Microsoft Excel (*.xls)|*.xls"
                .FilterIndex = 1
                .Multiselect = False
                .RestoreDirectory = True
                .AutoUpgradeEnabled = False

                If open.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Cursor.Current = Cursors.WaitCursor
                    ' The three dictionaries are replaced inside one transaction, together with
                    ' the load journal, so either all of them change or none does.
                    Using con As OleDbConnection = New OleDbConnection(String.Format(strConnBD, strBD))
                        con.Open()
                        Dim tran As OleDbTransaction = con.BeginTransaction(IsolationLevel.ReadCommitted)
                        Dim query As OleDb.OleDbCommand = New OleDb.OleDbCommand()
                        query.Connection = con
                        query.Transaction = tran
                        Dim conSource As OleDbConnection = Nothing
                        Try
                            ' The Excel workbook is read through the Jet provider. HDR=YES makes
                            ' its first row the column names, and these must match the names
                            ' returned by GetColumns.
                            Dim strConn As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & .FileName & _
                            ";Extended Properties=""Excel 8.0;HDR=YES;"""
                            conSource = New OleDbConnection(strConn)
                            conSource.Open()
                            Dim fromDic As String
                            Dim toDic As String
                            Dim strColumns As String
                            Dim dtSource As DataTable
                            Dim adapSource As OleDbDataAdapter
                            Dim queryExcel As OleDbCommand
                            ' For each dictionary: delete every row, read the named columns from
                            ' the sheet of the same name, then insert row by row. Values are sent
                            ' as text, and empty values in columns whose name contains "Дата"
                            ' become Null.
                            For Each dicAcc As KeyValuePair(Of Integer, String) In dictDic
                                fromDic = "[" & dicAcc.Value & "$]"
                                toDic = dicAcc.Value
                                strColumns = GetColumns(dicAcc.Key)
                                query.Parameters.Clear()
                                query.CommandText = "DELETE * FROM " & toDic
                                query.ExecuteNonQuery()
                                queryExcel = New OleDbCommand("SELECT " & strColumns & " FROM " & fromDic, conSource)
                                dtSource = New DataTable()
                                adapSource = New OleDbDataAdapter(queryExcel)
                                adapSource.Fill(dtSource)
                                For Each dr As DataRow In dtSource.Rows
                                    strParams = ""
                                    query.Parameters.Clear()
                                    For i As Integer = 0 To dtSource.Columns.Count - 1
                                        strParams += ",?"
                                        query.Parameters.AddWithValue("@p" & i.ToString, IIf(dtSource.Columns(i).ColumnName.Contains("Дата") And dr(i).ToString = "", DBNull.Value, dr(i).ToString))
                                    Next
                                    query.CommandText = String.Format("INSERT INTO {0} ({1}) VALUES ({2})", toDic, strColumns, strParams.Substring(1))
                                    query.ExecuteNonQuery()
                                Next
                            Next
                            query.Parameters.Clear()
                            ' The journal keeps only the latest load: file name, load time as
                            ' text, and the full path in Статус.
                            query.CommandText = "DELETE * FROM Журнал_Загрузки_Словарей;"
                            query.ExecuteNonQuery()

                            query.CommandText = "INSERT INTO Журнал_Загрузки_Словарей (Имя_Файла, Дата_Загрузки, Статус) VALUES(?, ?, ?)"
                            query.Parameters.AddWithValue("@fileName", IO.Path.GetFileName(.FileName))
                            query.Parameters.AddWithValue("@dateLoad", Format(Now, "yyyy.MM.dd HH:mm"))
                            query.Parameters.AddWithValue("@status", .FileName)
                            query.ExecuteNonQuery()

                            ' Commit comes only after all three dictionaries and the journal are
                            ' written. Any error rolls everything back and is shown by the inner
                            ' Catch.
                            tran.Commit()
                            conSource.Close()
                        Catch ex As Exception
                            tran.Rollback()
                            MsgBox(ex.Message)
                        Finally
                            If conSource IsNot Nothing Then conSource.Close()
                            con.Close()
                            query.Dispose()
                        End Try

                    End Using
                    ' This message appears after a rollback too, because the inner Catch already
                    ' handled the error.
                    MsgBox("Работа завершена.", MsgBoxStyle.Information, "Обновление словарей")
                Else
                    MsgBox("Загрузка отменена.", MsgBoxStyle.Information, "Обновление словарей")
                End If
            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Загрузка словарей")
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub
#Region "Создание списка Стравочников наименование TAble -- GetColumns(nm As Integer) As String"
    ''' <summary>
    ''' Column list for each dictionary key used by m_ОбновитьСловари. The same text serves as the
    ''' SELECT list from Excel and as the INSERT column list, so the sheet headers and the table
    ''' columns must both use these names. Any other key yields "".
    ''' </summary>
    Public Function GetColumns(ByVal nm As Integer) As String
        Try
            Select Case nm
                Case 3
                    Return "КодСубъектаРФ, НаименованиеСубъектаРФ"
                Case 2
                    Return "КодСубъектаРФ, КодЛесничества, НаименованиеЛесничества"
                Case 1
                    Return "КодСубъектаРФ, КодЛесничества, КодУчЛесничества, НаименованиеУчЛесничества"
                Case Else
                    Return ""
            End Select
        Catch ex As Exception
            Return ""
        End Try
    End Function
#End Region

#End Region
#Region "_Удаление записей бд_--deleteRow(modeDel As String, ByVal dtRow As DataGridViewRow) As Boolean"
    ''' <summary>
    ''' Удаление одной строки по нажатию на Del или ShiftDel в грид *Данные*
    ''' </summary>
    ''' <param name="modeDel">режим удаления по всей строки или если Объем_Установл=Объем_Выполнение</param>
    ''' <param name="dtRow">строка,на которой нажали</param>
    ''' <returns></returns>
    Public Function deleteRow(ByVal modeDel As String, ByVal dtRow As DataGridViewRow) As Boolean

        ' listParam index i names the column whose value sits in grid cell i, so the index lists
        ' below select both the WHERE columns and the cells that supply their values.
        Dim listParam As New List(Of String) From {"КодСубъектаРФ", "КодЛесничества", "КодОбъектаЛС", "PRT", "КодПороды", "Наименование", _
        "НаименованиеУчЛесничества", "Урочище", "Квартал", "Выделы"}
        Dim listRow1 As New List(Of Integer) From {1, 2, 6, 7, 8, 9}
        Dim listRow14 As New List(Of Integer) From {1, 4, 6, 7, 8, 9}
        Dim listIndex As New List(Of Integer) 'содержит номера Col которые рисутствуют в where

        ' modeDel "1" deletes from Данные_14ГЛР; any other value deletes from Данные_14ГЛР_Плюс.
        Dim strDel As String = "DELETE FROM Данные_14ГЛР" & IIf(modeDel = "1", "", "_Плюс") & " WHERE "
        Dim strWhere As String = "КодСубъектаРФ=?"

        Try

            Using conDel As OleDbConnection = New OleDbConnection(String.Format(strConnBD, strBD))
                conDel.Open()
                ' Only rows of the 15-column form 14 grid are handled; any other row is refused
                ' with False.
                If dtRow.Cells.Count <> 15 Then Return False
                listIndex = If(modeDel = "1", listRow1, listRow14)
                For Each inRow As Integer In listIndex
                    strWhere += String.Format(" AND {0} = ?", listParam(inRow))
                Next
                strDel += strWhere
                Dim queryDelRow As OleDb.OleDbCommand = New OleDb.OleDbCommand(strDel, conDel)
                queryDelRow.Parameters.AddWithValue("@КодСубъектаРФ", If(КодСубъекта, ""))
                ' The subject value comes from КодСубъекта, not from a cell. For mode "1" the
                ' WHERE clause is КодСубъектаРФ, КодЛесничества, КодОбъектаЛС,
                ' НаименованиеУчЛесничества, Урочище, Квартал and Выделы; the other mode uses
                ' КодПороды in place of КодОбъектаЛС. A cell whose value is Nothing throws in
                ' ToString, and the function returns False.
                For Each inRow As Integer In listIndex
                    queryDelRow.Parameters.AddWithValue("@" & listParam(inRow), dtRow.Cells(inRow).Value.ToString)
                Next
                queryDelRow.ExecuteNonQuery()
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region
#Region "m_ПересчитатьСуммы() "
    ''' <summary>
    ''' прi переносе в ок экспорта оставл. только сумм строки за вычет итогов   6,7,15,16ООПТ.8ГЛР  
    ''' </summary>
    Public Sub m_ПересчитатьСуммы()
        ' ООПТ and МО variants are skipped except for form 15. For forms 4, 8 and 15, totals are
        ' rebuilt in a scratch copy named Данные_<n>ГЛР2 and copied back into the real table by a
        ' joined UPDATE; the scratch table is then dropped. For other forms only the scratch-table
        ' check and drop run.
        If (номерГЛР.Contains("ООПТ") Or номерГЛР.Contains("MO")) And номерГЛР_безООПТ <> "15" Then Exit Sub
        Using conn As OleDbConnection = New OleDbConnection(String.Format(strConnBD, strBD))
            conn.Open()
            Dim tran As OleDbTransaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
            Try
                Dim query As OleDb.OleDbCommand = New OleDb.OleDbCommand()
                query.Connection = conn
                query.Transaction = tran
                '############### Есть ли в базе такая таблица
                Dim nameTable As String = "Данные_" & номерГЛР_безООПТ & "ГЛР2"
                ' A scratch table left from an earlier run is dropped first, because SELECT INTO
                ' fails when the target table already exists.
                Dim tableExists As Boolean = False
                Dim tableDB As DataTable = conn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})

                For rowInd As Integer = 0 To tableDB.Rows.Count - 1
                    For index As Integer = 0 To listTables.Count - 1
                        If tableDB.Rows(rowInd)("TABLE_NAME").ToString = nameTable Then
                            tableExists = True
                        End If
                    Next
                Next

                '############### -----
                If tableExists Then
                    query.CommandText = String.Format("DROP TABLE {0}", nameTable)
                    query.ExecuteNonQuery()
                End If


                ' Form 4: SELECT INTO followed by DELETE leaves an empty table with the same
                ' columns. Into it goes one ' ИТОГО' row per subject and forestry, holding the
                ' sums of the rows that are not totals. The name has a leading space, which must
                ' match exactly.
                If номерГЛР_безООПТ = "4" Then
                    query.CommandText = "SELECT * INTO Данные_4ГЛР2 FROM Данные_4ГЛР"
                    query.ExecuteNonQuery()
                    query.CommandText = "DELETE FROM Данные_4ГЛР2"
                    query.ExecuteNonQuery()
                    ' Example: two rows in forestry 01 with areas 10 and 15 give an ' ИТОГО' row
                    ' with area 25. The UPDATE below then writes 25 into the existing ' ИТОГО'
                    ' row; if the real table has no such row, the INNER JOIN changes nothing.
                    query.CommandText = "INSERT INTO Данные_4ГЛР2(КодСубъектаРФ, КодЛесничества, НаименованиеУчЛесничества, Площадь, КолКвартал, КолВыдел) SELECT КодСубъектаРФ, КодЛесничества, ' ИТОГО' AS Наименование_, " +
                        "Sum(Площадь) AS SumПлощадь, Sum(КолКвартал) AS SumКолКвартал, Sum(КолВыдел) AS SumКолВыдел " +
                        "FROM Данные_4ГЛР WHERE НаименованиеУчЛесничества<>' ИТОГО' " +
                        "GROUP BY КодСубъектаРФ, КодЛесничества, ' ИТОГО'"
                    query.ExecuteNonQuery()
                    query.CommandText = "UPDATE Данные_4ГЛР INNER JOIN Данные_4ГЛР2 " +
                        "ON Данные_4ГЛР.КодСубъектаРФ = Данные_4ГЛР2.КодСубъектаРФ " +
                        "AND Данные_4ГЛР.КодЛесничества = Данные_4ГЛР2.КодЛесничества " +
                        "AND Данные_4ГЛР.НаименованиеУчЛесничества = Данные_4ГЛР2.НаименованиеУчЛесничества " +
                        "SET Данные_4ГЛР.Площадь = Данные_4ГЛР2.Площадь, " +
                        "Данные_4ГЛР.КолКвартал=Данные_4ГЛР2.КолКвартал , " +
                        "Данные_4ГЛР.КолВыдел=Данные_4ГЛР2.КолВыдел"
                    query.ExecuteNonQuery()

                ElseIf номерГЛР_безООПТ = "8" Then
                    ' Form 8: the scratch copy loses its total rows (КодКЛ '3', КодВидаРубок '100'
                    ' or '200') and has its subtotal columns zeroed. Subtotals are then recomputed
                    ' per row, and the total rows are rebuilt from the detail rows.
                    query.CommandText = "SELECT * INTO Данные_8ГЛР2 FROM Данные_8ГЛР"
                    query.ExecuteNonQuery()
                    ' Удаляем старые строки с итогами
                    query.CommandText = "DELETE FROM Данные_8ГЛР2 WHERE КодКЛ='3' OR КодВидаРубок='100' Or Данные_8ГЛР2.КодВидаРубок='200'"
                    query.ExecuteNonQuery()
                    ' Очищаем сумм st.
                    query.CommandText = "UPDATE Данные_8ГЛР2 SET РЛОбъёмВсего = 0, РЛОбъёмХвИтого=0, РЛОбъёмТвИтого=0, РЛОбъёмМяИтого=0, ФОбъёмВсего=0, ФОбъёмХвИтого=0, ФОбъёмТвИтого=0, ФОбъёмМяИтого=0"
                    query.ExecuteNonQuery()
                    ' Считаем сумм в st. итговые значения в Строках. Не в категориях
                    query.CommandText = "UPDATE Данные_8ГЛР2 SET РЛОбъёмХвИтого = (РЛОбъёмХвСосна + РЛОбъёмХвЕль + РЛОбъёмХвДругие), " +
                         "РЛОбъёмТвИтого = (РЛОбъёмТвДуб + РЛОбъёмТвБук+ РЛОбъёмТвДругие),  " +
                         "РЛОбъёмМяИтого = (РЛОбъёмМяБерёза + РЛОбъёмМяОсина +РЛОбъёмМяДругие), " +
                         "РЛОбъёмВсего = (РЛОбъёмХвСосна + РЛОбъёмХвЕль + РЛОбъёмХвДругие + " +
                         "РЛОбъёмТвДуб + РЛОбъёмТвБук+ РЛОбъёмТвДругие +РЛОбъёмМяБерёза + РЛОбъёмМяОсина +РЛОбъёмМяДругие ), " +
                         "ФОбъёмХвИтого = (ФОбъёмХвСосна + ФОбъёмХвЕль + ФОбъёмХвДругие), " +
                         "ФОбъёмТвИтого = (ФОбъёмТвДуб + ФОбъёмТвБук+ ФОбъёмТвДругие), " +
                         "ФОбъёмМяИтого = (ФОбъёмМяБерёза + ФОбъёмМяОсина +ФОбъёмМяДругие), " +
                         "ФОбъёмВсего = (ФОбъёмХвСосна + ФОбъёмХвЕль + ФОбъёмХвДругие + " +
                         "ФОбъёмТвДуб + ФОбъёмТвБук + ФОбъёмТвДругие + ФОбъёмМяБерёза + ФОбъёмМяОсина + ФОбъёмМяДругие) " + _
                         "WHERE КодВидаРубок<>'100' Or КодВидаРубок='200' AND КодКЛ<>'3';"
                    ' Per-row subtotals are the sums of their species, for example Сосна 2, Ель 3
                    ' and Другие 1 give ХвИтого 6; Всего is the sum of all nine species. The total
                    ' rows were deleted just before, so the condition matches every remaining row.
                    query.ExecuteNonQuery()
                    ' Добавить строки с итогами.
                    query.CommandText = "INSERT INTO Данные_8ГЛР2(КодСубъектаРФ, КодЛесничества, КодКЛ, КодВидаРубок, РЛОбъёмВсего, РЛОбъёмХвИтого, РЛОбъёмХвСосна, РЛОбъёмХвЕль, РЛОбъёмХвДругие, РЛОбъёмТвИтого, РЛОбъёмТвДуб, РЛОбъёмТвБук, РЛОбъёмТвДругие, РЛОбъёмМяИтого, РЛОбъёмМяБерёза, РЛОбъёмМяОсина, РЛОбъёмМяДругие, ФОбъёмВсего, ФОбъёмХвИтого, ФОбъёмХвСосна, ФОбъёмХвЕль, ФОбъёмХвДругие, ФОбъёмТвИтого, ФОбъёмТвДуб, ФОбъёмТвБук, ФОбъёмТвДругие, ФОбъёмМяИтого, ФОбъёмМяБерёза, ФОбъёмМяОсина, ФОбъёмМяДругие) " +
                        "SELECT КодСубъектаРФ, КодЛесничества, КодКЛ, КодКЛ + '00' As КодВидаРубок, Sum(РЛОбъёмВсего) AS SumРЛОбъёмВсего, Sum(РЛОбъёмХвИтого) AS SumРЛОбъёмХвИтого, Sum(РЛОбъёмХвСосна) AS SumРЛОбъёмХвСосна, Sum(РЛОбъёмХвЕль) AS SumРЛОбъёмХвЕль, Sum(РЛОбъёмХвДругие) AS SumРЛОбъёмХвДругие, Sum(РЛОбъёмТвИтого) AS SumРЛОбъёмТвИтого, Sum(РЛОбъёмТвДуб) AS SumРЛОбъёмТвДуб, Sum(РЛОбъёмТвБук) AS SumРЛОбъёмТвБук, Sum(РЛОбъёмТвДругие) AS SumРЛОбъёмТвДругие, Sum(РЛОбъёмМяИтого) AS SumРЛОбъёмМяИтого, Sum(РЛОбъёмМяБерёза) AS SumРЛОбъёмМяБерёза, Sum(РЛОбъёмМяОсина) AS SumРЛОбъёмМяОсина, Sum(РЛОбъёмМяДругие) AS SumРЛОбъёмМяДругие, Sum(ФОбъёмВсего) AS SumФОбъёмВсего, Sum(ФОбъёмХвИтого) AS SumФОбъёмХвИтого, Sum(ФОбъёмХвСосна) AS SumФОбъёмХвСосна, Sum(ФОбъёмХвЕль) AS SumФОбъёмХвЕль, Sum(ФОбъёмХвДругие) AS SumФОбъёмХвДругие, Sum(ФОбъёмТвИтого) AS SumФОбъёмТвИтого, Sum(ФОбъёмТвДуб) AS SumФОбъёмТвДуб, Sum(ФОбъёмТвБук) AS SumФОбъёмТвБук, Sum(ФОбъёмТвДругие) AS SumФОбъёмТвДругие, Sum(ФОбъёмМяИтого) AS SumФОбъёмМяИтого, Sum(ФОбъёмМяБерёза) AS SumФОбъёмМяБерёза, Sum(ФОбъёмМяОсина) AS SumФОбъёмМяОсина, Sum(ФОбъёмМяДругие) AS SumФОбъёмМяДругие " +
                        "FROM Данные_8ГЛР2 WHERE КодВидаРубок<>'100' And КодВидаРубок<>'200' GROUP BY КодСубъектаРФ, КодЛесничества, КодКЛ HAVING КодКЛ<>'3'"
                    ' Each category КодКЛ gets one total row with КодВидаРубок equal to КодКЛ +
                    ' "00", for example '1' gives '100' and '2' gives '200'.
                    query.ExecuteNonQuery()
                    ' The all-category rows use КодКЛ '3' and '3' plus characters 2–3 of the
                    ' original code, so '105' and '205' add into '305', and the new '100' and
                    ' '200' rows add into '300'.
                    query.CommandText = "INSERT INTO Данные_8ГЛР2(КодСубъектаРФ, КодЛесничества, КодКЛ, КодВидаРубок, РЛОбъёмВсего, РЛОбъёмХвИтого, РЛОбъёмХвСосна, РЛОбъёмХвЕль, РЛОбъёмХвДругие, РЛОбъёмТвИтого, РЛОбъёмТвДуб, РЛОбъёмТвБук, РЛОбъёмТвДругие, РЛОбъёмМяИтого, РЛОбъёмМяБерёза, РЛОбъёмМяОсина, РЛОбъёмМяДругие, ФОбъёмВсего, ФОбъёмХвИтого, ФОбъёмХвСосна, ФОбъёмХвЕль, ФОбъёмХвДругие, ФОбъёмТвИтого, ФОбъёмТвДуб, ФОбъёмТвБук, ФОбъёмТвДругие, ФОбъёмМяИтого, ФОбъёмМяБерёза, ФОбъёмМяОсина, ФОбъёмМяДругие) " +
                        "SELECT КодСубъектаРФ, КодЛесничества, '3' AS КодКЛ, '3'+Mid(КодВидаРубок,2,2) AS КодВидаРубок_, Sum(РЛОбъёмВсего) AS SumРЛОбъёмВсего, Sum(РЛОбъёмХвИтого) AS SumРЛОбъёмХвИтого, Sum(РЛОбъёмХвСосна) AS SumРЛОбъёмХвСосна, Sum(РЛОбъёмХвЕль) AS SumРЛОбъёмХвЕль, Sum(РЛОбъёмХвДругие) AS SumРЛОбъёмХвДругие, Sum(РЛОбъёмТвИтого) AS SumРЛОбъёмТвИтого, Sum(РЛОбъёмТвДуб) AS SumРЛОбъёмТвДуб, Sum(РЛОбъёмТвБук) AS SumРЛОбъёмТвБук, Sum(РЛОбъёмТвДругие) AS SumРЛОбъёмТвДругие, Sum(РЛОбъёмМяИтого) AS SumРЛОбъёмМяИтого, Sum(РЛОбъёмМяБерёза) AS SumРЛОбъёмМяБерёза, Sum(РЛОбъёмМяОсина) AS SumРЛОбъёмМяОсина, Sum(РЛОбъёмМяДругие) AS SumРЛОбъёмМяДругие, Sum(ФОбъёмВсего) AS SumФОбъёмВсего, Sum(ФОбъёмХвИтого) AS SumФОбъёмХвИтого, Sum(ФОбъёмХвСосна) AS SumФОбъёмХвСосна, Sum(ФОбъёмХвЕль) AS SumФОбъёмХвЕль, Sum(ФОбъёмХвДругие) AS SumФОбъёмХвДругие, Sum(ФОбъёмТвИтого) AS SumФОбъёмТвИтого, Sum(ФОбъёмТвДуб) AS SumФОбъёмТвДуб, Sum(ФОбъёмТвБук) AS SumФОбъёмТвБук, Sum(ФОбъёмТвДругие) AS SumФОбъёмТвДругие, Sum(ФОбъёмМяИтого) AS SumФОбъёмМяИтого, Sum(ФОбъёмМяБерёза) AS SumФОбъёмМяБерёза, Sum(ФОбъёмМяОсина) AS SumФОбъёмМяОсина, Sum(ФОбъёмМяДругие) AS SumФОбъёмМяДругие " +
                        "FROM Данные_8ГЛР2 WHERE КодКЛ<>'3' GROUP BY КодСубъектаРФ, КодЛесничества, '3'+Mid(КодВидаРубок,2,2);"
                    query.ExecuteNonQuery()
                    query.CommandText = "UPDATE Данные_8ГЛР INNER JOIN Данные_8ГЛР2 " +
                                        "ON Данные_8ГЛР.КодСубъектаРФ = Данные_8ГЛР2.КодСубъектаРФ AND Данные_8ГЛР.КодЛесничества = Данные_8ГЛР2.КодЛесничества AND Данные_8ГЛР.КодКЛ = Данные_8ГЛР2.КодКЛ And Данные_8ГЛР.КодВидаРубок = Данные_8ГЛР2.КодВидаРубок " +
                                        "SET Данные_8ГЛР.РЛОбъёмВсего = Данные_8ГЛР2.РЛОбъёмВсего, Данные_8ГЛР.РЛОбъёмХвИтого = Данные_8ГЛР2.РЛОбъёмХвИтого, Данные_8ГЛР.РЛОбъёмХвСосна = Данные_8ГЛР2.РЛОбъёмХвСосна, Данные_8ГЛР.РЛОбъёмХвЕль = Данные_8ГЛР2.РЛОбъёмХвЕль, Данные_8ГЛР.РЛОбъёмХвДругие = Данные_8ГЛР2.РЛОбъёмХвДругие, Данные_8ГЛР.РЛОбъёмТвИтого = Данные_8ГЛР2.РЛОбъёмТвИтого, Данные_8ГЛР.РЛОбъёмТвДуб = Данные_8ГЛР2.РЛОбъёмТвДуб, Данные_8ГЛР.РЛОбъёмТвБук = Данные_8ГЛР2.РЛОбъёмТвБук, Данные_8ГЛР.РЛОбъёмТвДругие = Данные_8ГЛР2.РЛОбъёмТвДругие, Данные_8ГЛР.РЛОбъёмМяИтого = Данные_8ГЛР2.РЛОбъёмМяИтого, Данные_8ГЛР.РЛОбъёмМяБерёза = Данные_8ГЛР2.РЛОбъёмМяБерёза, Данные_8ГЛР.РЛОбъёмМяОсина = Данные_8ГЛР2.РЛОбъёмМяОсина, Данные_8ГЛР.РЛОбъёмМяДругие = Данные_8ГЛР2.РЛОбъёмМяДругие, Данные_8ГЛР.ФОбъёмВсего = Данные_8ГЛР2.ФОбъёмВсего, Данные_8ГЛР.ФОбъёмХвИтого = Данные_8ГЛР2.ФОбъёмХвИтого, Данные_8ГЛР.ФОбъёмХвСосна = Данные_8ГЛР2.ФОбъёмХвСосна, Данные_8ГЛР.ФОбъёмХвЕль = Данные_8ГЛР2.ФОбъёмХвЕль, Данные_8ГЛР.ФОбъёмХвДругие = Данные_8ГЛР2.ФОбъёмХвДругие, Данные_8ГЛР.ФОбъёмТвИтого = Данные_8ГЛР2.ФОбъёмТвИтого, Данные_8ГЛР.ФОбъёмТвДуб = Данные_8ГЛР2.ФОбъёмТвДуб, Данные_8ГЛР.ФОбъёмТвБук = Данные_8ГЛР2.ФОбъёмТвБук, Данные_8ГЛР.ФОбъёмТвДругие = Данные_8ГЛР2.ФОбъёмТвДругие, Данные_8ГЛР.ФОбъёмМяИтого = Данные_8ГЛР2.ФОбъёмМяИтого, Данные_8ГЛР.ФОбъёмМяБерёза = Данные_8ГЛР2.ФОбъёмМяБерёза, Данные_8ГЛР.ФОбъёмМяОсина = Данные_8ГЛР2.ФОбъёмМяОсина, Данные_8ГЛР.ФОбъёмМяДругие = Данные_8ГЛР2.ФОбъёмМяДругие "
                    ' Every volume column is copied back to rows of Данные_8ГЛР that match on all
                    ' four keys. Rows with no counterpart keep their values.
                    query.ExecuteNonQuery()
                ElseIf номерГЛР_безООПТ = "15" Then
                    query.CommandText = "SELECT * INTO Данные_15ГЛР2 FROM Данные_15ГЛР"
                    query.ExecuteNonQuery()
                    ' Form 15: rows whose code appears as Сумма or Сумма2 in Сп_ВидыМероприятий_15
                    ' are total rows and are removed before they are rebuilt.
                    query.CommandText = "DELETE FROM Данные_15ГЛР2 WHERE  Данные_15ГЛР2.КодВидыМероприятий IN (SELECT  Сумма FROM Сп_ВидыМероприятий_15) OR Данные_15ГЛР2.КодВидыМероприятий IN (SELECT  Сумма2 FROM Сп_ВидыМероприятий_15);"
                    query.ExecuteNonQuery()
                    ' Detail rows are summed per subject, forestry and Сумма2 code; rows without a
                    ' Сумма2 code are excluded by HAVING.
                    query.CommandText = "INSERT INTO Данные_15ГЛР2 (КодСубъектаРФ,КодЛесничества,КодВидыМероприятий,ОбъёмУстан,ОбъёмВыполнение) " & _
                                        "SELECT Dt.КодСубъектаРФ, Dt.КодЛесничества, Sl.Сумма2, Sum(Dt.ОбъёмУстан) AS SumОбъёмУстан, Sum(Dt.ОбъёмВыполнение) AS SumОбъёмВыполнение " + _
                                        "FROM Данные_15ГЛР2 AS Dt INNER JOIN Сп_ВидыМероприятий_15 AS Sl ON Dt.КодВидыМероприятий = Sl.КодВидыМероприятий GROUP BY Dt.КодСубъектаРФ, Dt.КодСубъектаРФ, Dt.КодЛесничества, Sl.Сумма2 HAVING Not Sl.Сумма2 Is Null"
                    query.ExecuteNonQuery()
                    ' Runs after the Сумма2 rows were added, so those rows also join and count
                    ' toward their Сумма code when their own code is listed in
                    ' Сп_ВидыМероприятий_15.
                    query.CommandText = "INSERT INTO Данные_15ГЛР2 (КодСубъектаРФ,КодЛесничества,КодВидыМероприятий,ОбъёмУстан,ОбъёмВыполнение) " & _
                                     "SELECT Dt.КодСубъектаРФ, Dt.КодЛесничества, Sl.Сумма, Sum(Dt.ОбъёмУстан) AS SumОбъёмУстан, Sum(Dt.ОбъёмВыполнение) AS SumОбъёмВыполнение " + _
                                     "FROM Данные_15ГЛР2 AS Dt INNER JOIN Сп_ВидыМероприятий_15 AS Sl ON Dt.КодВидыМероприятий = Sl.КодВидыМероприятий GROUP BY Dt.КодСубъектаРФ, Dt.КодСубъектаРФ, Dt.КодЛесничества, Sl.Сумма HAVING Not Sl.Сумма Is Null "
                    query.ExecuteNonQuery()
                    query.CommandText = "UPDATE Данные_15ГЛР INNER JOIN Данные_15ГЛР2 " + _
                                        "ON Данные_15ГЛР.КодСубъектаРФ = Данные_15ГЛР2.КодСубъектаРФ AND Данные_15ГЛР.КодЛесничества = Данные_15ГЛР2.КодЛесничества  " +
                                        "AND Данные_15ГЛР.КодВидыМероприятий = Данные_15ГЛР2.КодВидыМероприятий SET Данные_15ГЛР.ОбъёмУстан = Данные_15ГЛР2.ОбъёмУстан, Данные_15ГЛР.ОбъёмВыполнение = Данные_15ГЛР2.ОбъёмВыполнение"
                    query.ExecuteNonQuery()
                End If

                ' The recomputed totals are committed before the scratch table is dropped. On an
                ' error before this point, the rollback leaves the real Данные tables unchanged.
                tran.Commit()

                '############### Есть ли в базе такая таблица
                tableExists = False
                tableDB = conn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})

                For rowInd As Integer = 0 To tableDB.Rows.Count - 1
                    For index As Integer = 0 To listTables.Count - 1
                        If tableDB.Rows(rowInd)("TABLE_NAME").ToString = nameTable Then
                            tableExists = True
                        End If
                    Next
                Next

                '############### -----
                If tableExists Then
                    query.CommandText = String.Format("DROP TABLE {0}", nameTable)
                    query.ExecuteNonQuery()
                End If
            Catch ex As Exception
                tran.Rollback()
                MsgBox("Что-то пошло не так при пересчет итоговых значений", MsgBoxStyle.Exclamation, "Ошибка в данных")
            Finally
                conn.Close()
            End Try
        End Using
    End Sub
#End Region
#Region "m_ИзменитьООПТ"
    ''' <summary> 1.0.0.16 Перенесли w ОК СОХРАНЕНИЯ Для изменения данных в словарях ООПТ и Лесные исходя  работа с такой базы идет в режиме данных ООПТ или лес.  
    '''   Когда меняетются данных в словарях  c ООПТ на лесные, то чиситим таблицу Вход, Заменяем таблицу словаря и изменяем Версия!ООПТ (приводим  к состоянию ЛЕС.режиму)</summary>
    ''' <param name="mode">Значение Тру для ООПТ / Фальсе для Лесные</param>
    ''' <returns>Только изменено значение в Таблице Доступности форм ООПТ или Лесные и True and False status </returns>
    ''' <remarks></remarks>
    Public Function m_ИзменитьООПТ(ByVal mode As Boolean) As Boolean
        Try

            Dim strSQL As String = ""
            ' ОчиститьВход("1") asks for confirmation and empties every table in listTables,
            ' including Вход. Cancel returns False before any dictionary is touched.
            If Not ОчиститьВход("1") Then Return False 'Очищаем ТАБЛИЦУ Вход
            Using conChO As OleDbConnection = New OleDbConnection(String.Format(strConnBD, strBD))

                conChO.Open()
                Dim query As OleDb.OleDbCommand = New OleDb.OleDbCommand()
                query.Connection = conChO

                '' Заменяем таблицу словаря и изменяем Версия!ООПТ
                'Словарь_Лесничеств
                For Each nametable As String In {"Словарь_Лесничеств"}
                    'для ООПТ. 1.удаление таблицы словаря лесничеств 2. переименование таблицы Словарь_ЛесничествООПТ в Словарь_Лесничеств 3. изменяем версию значение Тру
                    strSQL = String.Format("DROP TABLE {0};", nametable)
                    query.CommandText = strSQL
                    query.ExecuteNonQuery()
                    ' Словарь_Лесничеств is dropped and rebuilt from Словарь_Лесничеств_ООПТ or
                    ' Словарь_Лесничеств_Лесн. These steps run without a transaction, so each
                    ' takes effect as it runs. ds keeps the old list until m_ВзятьСловари reloads
                    ' it.
                    strSQL = String.Format("SELECT * INTO {0} FROM {0}_{1};", nametable, IIf(mode, "ООПТ", "Лесн"))
                    query.CommandText = strSQL
                    query.ExecuteNonQuery()

                Next
                ' The flag in Версия records which set of forestries is now in place: True for
                ' ООПТ, False for the other.
                query.CommandText = String.Format("UPDATE Версия SET ООПТ={0}", IIf(mode, "True", "False"))
                query.ExecuteNonQuery()
                conChO.Close()
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region
End Module
