<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.btn_Выход = New System.Windows.Forms.Button()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.lbl_ПояснениеКЗаголовку = New System.Windows.Forms.Label()
        Me.TableLayoutPanel8 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbox_ПериодОтчета = New System.Windows.Forms.ComboBox()
        Me.lbl_НазваниеПрограммы = New System.Windows.Forms.Label()
        Me.lbl_Приказ = New System.Windows.Forms.Label()
        Me.lbl_ПолноеНазвание = New System.Windows.Forms.Label()
        Me.lbl_InfoTech = New System.Windows.Forms.Label()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel_2_ВыборБДОИП24 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel10 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btn_Ввод = New System.Windows.Forms.Button()
        Me.Panel_3_ВыборПериодОтчета = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel9 = New System.Windows.Forms.TableLayoutPanel()
        Me.btn_Экспорт = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel_1_Импортировать = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.lbl_Msg_Imp = New System.Windows.Forms.Label()
        Me.btn_Импорт = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Panel_7_Перессылка = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel11 = New System.Windows.Forms.TableLayoutPanel()
        Me.btn_Пересылка = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Panel_8_ОбновитьСловари = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btn_ОбновитьСловари = New System.Windows.Forms.Button()
        Me.Panel_1_ВыборСубЛесн = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.lbl_1_2_СубъектРФ = New System.Windows.Forms.Label()
        Me.btn_ОчиститьВсе = New System.Windows.Forms.Button()
        Me.lbl_LesnName = New System.Windows.Forms.Label()
        Me.cmbox_СубъектРФ = New System.Windows.Forms.ComboBox()
        Me.cmbox_Лесничество = New System.Windows.Forms.ComboBox()
        Me.btn_Подтвердить = New System.Windows.Forms.Button()
        Me.btn_Изменить = New System.Windows.Forms.Button()
        Me.lbl_Panel_1_Caption = New System.Windows.Forms.Label()
        Me.lbl_Remark = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel8.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.Panel_2_ВыборБДОИП24.SuspendLayout()
        Me.TableLayoutPanel10.SuspendLayout()
        Me.Panel_3_ВыборПериодОтчета.SuspendLayout()
        Me.TableLayoutPanel9.SuspendLayout()
        Me.TableLayoutPanel7.SuspendLayout()
        Me.Panel_1_Импортировать.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.Panel_7_Перессылка.SuspendLayout()
        Me.TableLayoutPanel11.SuspendLayout()
        Me.Panel_8_ОбновитьСловари.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        Me.Panel_1_ВыборСубЛесн.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn_Выход
        '
        Me.btn_Выход.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btn_Выход.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btn_Выход.ForeColor = System.Drawing.Color.Brown
        Me.btn_Выход.Location = New System.Drawing.Point(877, 629)
        Me.btn_Выход.Margin = New System.Windows.Forms.Padding(5, 15, 5, 5)
        Me.btn_Выход.Name = "btn_Выход"
        Me.btn_Выход.Size = New System.Drawing.Size(182, 37)
        Me.btn_Выход.TabIndex = 2
        Me.btn_Выход.Tag = "11"
        Me.btn_Выход.Text = "Выход"
        Me.btn_Выход.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel1.SetColumnSpan(Me.TableLayoutPanel2, 3)
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_ПояснениеКЗаголовку, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel8, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_НазваниеПрограммы, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_Приказ, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_ПолноеНазвание, 1, 3)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(77, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 4
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 36.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 22.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 22.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(984, 136)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'lbl_ПояснениеКЗаголовку
        '
        Me.lbl_ПояснениеКЗаголовку.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_ПояснениеКЗаголовку.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbl_ПояснениеКЗаголовку.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.lbl_ПояснениеКЗаголовку.Location = New System.Drawing.Point(143, 75)
        Me.lbl_ПояснениеКЗаголовку.Name = "lbl_ПояснениеКЗаголовку"
        Me.lbl_ПояснениеКЗаголовку.Padding = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.lbl_ПояснениеКЗаголовку.Size = New System.Drawing.Size(698, 29)
        Me.lbl_ПояснениеКЗаголовку.TabIndex = 0
        Me.lbl_ПояснениеКЗаголовку.Text = "для формирования сведений по форме RALROLIA ХХХ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lbl_ПояснениеКЗаголовку.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbl_ПояснениеКЗаголовку.UseMnemonic = False
        '
        'TableLayoutPanel8
        '
        Me.TableLayoutPanel8.BackColor = System.Drawing.SystemColors.Control
        Me.TableLayoutPanel8.ColumnCount = 1
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel8.Controls.Add(Me.Label5, 0, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.cmbox_ПериодОтчета, 0, 1)
        Me.TableLayoutPanel8.Location = New System.Drawing.Point(844, 0)
        Me.TableLayoutPanel8.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel8.Name = "TableLayoutPanel8"
        Me.TableLayoutPanel8.RowCount = 2
        Me.TableLayoutPanel2.SetRowSpan(Me.TableLayoutPanel8, 3)
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel8.Size = New System.Drawing.Size(140, 59)
        Me.TableLayoutPanel8.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.Label5.Location = New System.Drawing.Point(3, 13)
        Me.Label5.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(134, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Период отчёта"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'cmbox_ПериодОтчета
        '
        Me.cmbox_ПериодОтчета.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmbox_ПериодОтчета.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbox_ПериодОтчета.FormattingEnabled = True
        Me.cmbox_ПериодОтчета.FormatString = "d"
        Me.cmbox_ПериодОтчета.Location = New System.Drawing.Point(16, 32)
        Me.cmbox_ПериодОтчета.Margin = New System.Windows.Forms.Padding(3, 3, 3, 8)
        Me.cmbox_ПериодОтчета.Name = "cmbox_ПериодОтчета"
        Me.cmbox_ПериодОтчета.Size = New System.Drawing.Size(108, 21)
        Me.cmbox_ПериодОтчета.TabIndex = 7
        '
        'lbl_НазваниеПрограммы
        '
        Me.lbl_НазваниеПрограммы.AutoSize = True
        Me.lbl_НазваниеПрограммы.BackColor = System.Drawing.SystemColors.Control
        Me.lbl_НазваниеПрограммы.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_НазваниеПрограммы.Font = New System.Drawing.Font("Verdana", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbl_НазваниеПрограммы.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.lbl_НазваниеПрограммы.Location = New System.Drawing.Point(140, 27)
        Me.lbl_НазваниеПрограммы.Margin = New System.Windows.Forms.Padding(0)
        Me.lbl_НазваниеПрограммы.Name = "lbl_НазваниеПрограммы"
        Me.lbl_НазваниеПрограммы.Size = New System.Drawing.Size(704, 48)
        Me.lbl_НазваниеПрограммы.TabIndex = 0
        Me.lbl_НазваниеПрограммы.Text = "Приложение RALROLIA ХХХ"
        Me.lbl_НазваниеПрограммы.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_Приказ
        '
        Me.lbl_Приказ.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_Приказ.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbl_Приказ.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.lbl_Приказ.Location = New System.Drawing.Point(143, 0)
        Me.lbl_Приказ.Name = "lbl_Приказ"
        Me.lbl_Приказ.Padding = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.lbl_Приказ.Size = New System.Drawing.Size(698, 27)
        Me.lbl_Приказ.TabIndex = 0
        Me.lbl_Приказ.Text = "для "
        Me.lbl_Приказ.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbl_Приказ.UseMnemonic = False
        '
        'lbl_ПолноеНазвание
        '
        Me.lbl_ПолноеНазвание.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_ПолноеНазвание.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbl_ПолноеНазвание.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.lbl_ПолноеНазвание.Location = New System.Drawing.Point(143, 104)
        Me.lbl_ПолноеНазвание.Name = "lbl_ПолноеНазвание"
        Me.lbl_ПолноеНазвание.Padding = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.lbl_ПолноеНазвание.Size = New System.Drawing.Size(698, 32)
        Me.lbl_ПолноеНазвание.TabIndex = 0
        Me.lbl_ПолноеНазвание.Text = "для "
        Me.lbl_ПолноеНазвание.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbl_ПолноеНазвание.UseMnemonic = False
        '
        'lbl_InfoTech
        '
        Me.lbl_InfoTech.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.lbl_InfoTech, 2)
        Me.lbl_InfoTech.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbl_InfoTech.Location = New System.Drawing.Point(77, 618)
        Me.lbl_InfoTech.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.lbl_InfoTech.Name = "lbl_InfoTech"
        Me.lbl_InfoTech.Size = New System.Drawing.Size(236, 42)
        Me.lbl_InfoTech.TabIndex = 0
        Me.lbl_InfoTech.Text = "© ФГБУ «Brinevik», 2016(версия XXX) " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Информационная поддержк" & _
            "а (000) 555 01 01" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Техническая поддержка  (000) 555 0" & _
            "1 02""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel1.SetColumnSpan(Me.TableLayoutPanel4, 3)
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.Panel_2_ВыборБДОИП24, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.Panel_3_ВыборПериодОтчета, 1, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.Label13, 0, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(74, 347)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 2
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(990, 120)
        Me.TableLayoutPanel4.TabIndex = 10
        '
        'Panel_2_ВыборБДОИП24
        '
        Me.Panel_2_ВыборБДОИП24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_2_ВыборБДОИП24.Controls.Add(Me.TableLayoutPanel10)
        Me.Panel_2_ВыборБДОИП24.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_2_ВыборБДОИП24.Location = New System.Drawing.Point(3, 33)
        Me.Panel_2_ВыборБДОИП24.Name = "Panel_2_ВыборБДОИП24"
        Me.Panel_2_ВыборБДОИП24.Size = New System.Drawing.Size(489, 84)
        Me.Panel_2_ВыборБДОИП24.TabIndex = 3
        '
        'TableLayoutPanel10
        '
        Me.TableLayoutPanel10.ColumnCount = 1
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel10.Controls.Add(Me.Label7, 0, 0)
        Me.TableLayoutPanel10.Controls.Add(Me.btn_Ввод, 0, 1)
        Me.TableLayoutPanel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel10.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel10.Name = "TableLayoutPanel10"
        Me.TableLayoutPanel10.RowCount = 2
        Me.TableLayoutPanel10.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel10.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel10.Size = New System.Drawing.Size(487, 82)
        Me.TableLayoutPanel10.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Brown
        Me.Label7.Location = New System.Drawing.Point(3, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Padding = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.Label7.Size = New System.Drawing.Size(481, 41)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Ввод и редактирование данных"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label7.UseMnemonic = False
        '
        'btn_Ввод
        '
        Me.btn_Ввод.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btn_Ввод.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btn_Ввод.ForeColor = System.Drawing.Color.MidnightBlue
        Me.btn_Ввод.Location = New System.Drawing.Point(125, 44)
        Me.btn_Ввод.Margin = New System.Windows.Forms.Padding(3, 3, 3, 8)
        Me.btn_Ввод.Name = "btn_Ввод"
        Me.btn_Ввод.Size = New System.Drawing.Size(236, 30)
        Me.btn_Ввод.TabIndex = 3
        Me.btn_Ввод.Tag = "3"
        Me.btn_Ввод.Text = "Ввод и редактирование данных"
        Me.btn_Ввод.UseVisualStyleBackColor = True
        '
        'Panel_3_ВыборПериодОтчета
        '
        Me.Panel_3_ВыборПериодОтчета.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_3_ВыборПериодОтчета.Controls.Add(Me.TableLayoutPanel9)
        Me.Panel_3_ВыборПериодОтчета.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_3_ВыборПериодОтчета.Location = New System.Drawing.Point(498, 33)
        Me.Panel_3_ВыборПериодОтчета.Name = "Panel_3_ВыборПериодОтчета"
        Me.Panel_3_ВыборПериодОтчета.Size = New System.Drawing.Size(489, 84)
        Me.Panel_3_ВыборПериодОтчета.TabIndex = 3
        '
        'TableLayoutPanel9
        '
        Me.TableLayoutPanel9.ColumnCount = 1
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel9.Controls.Add(Me.btn_Экспорт, 0, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.Label15, 0, 0)
        Me.TableLayoutPanel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel9.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel9.Name = "TableLayoutPanel9"
        Me.TableLayoutPanel9.RowCount = 2
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel9.Size = New System.Drawing.Size(487, 82)
        Me.TableLayoutPanel9.TabIndex = 0
        '
        'btn_Экспорт
        '
        Me.btn_Экспорт.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btn_Экспорт.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_Экспорт.ForeColor = System.Drawing.Color.MidnightBlue
        Me.btn_Экспорт.Location = New System.Drawing.Point(125, 44)
        Me.btn_Экспорт.Margin = New System.Windows.Forms.Padding(3, 3, 3, 8)
        Me.btn_Экспорт.Name = "btn_Экспорт"
        Me.btn_Экспорт.Size = New System.Drawing.Size(236, 30)
        Me.btn_Экспорт.TabIndex = 1
        Me.btn_Экспорт.Tag = "10"
        Me.btn_Экспорт.Text = "Экспорт в MS Excel "
        Me.btn_Экспорт.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label15.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Brown
        Me.Label15.Location = New System.Drawing.Point(3, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Padding = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.Label15.Size = New System.Drawing.Size(481, 41)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Перед экспортом выберите период отчета"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label15.UseMnemonic = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.LightGray
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TableLayoutPanel4.SetColumnSpan(Me.Label13, 2)
        Me.Label13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label13.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.Label13.Location = New System.Drawing.Point(3, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.Label13.Size = New System.Drawing.Size(984, 30)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "Ведение договоров"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.Label6.Location = New System.Drawing.Point(1064, 0)
        Me.Label6.Margin = New System.Windows.Forms.Padding(0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(74, 142)
        Me.Label6.TabIndex = 0
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TableLayoutPanel7
        '
        Me.TableLayoutPanel7.ColumnCount = 2
        Me.TableLayoutPanel1.SetColumnSpan(Me.TableLayoutPanel7, 3)
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel7.Controls.Add(Me.Panel_1_Импортировать, 0, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.Label14, 0, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.Panel_7_Перессылка, 1, 1)
        Me.TableLayoutPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(74, 487)
        Me.TableLayoutPanel7.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 2
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(990, 125)
        Me.TableLayoutPanel7.TabIndex = 7
        '
        'Panel_1_Импортировать
        '
        Me.Panel_1_Импортировать.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_1_Импортировать.Controls.Add(Me.TableLayoutPanel5)
        Me.Panel_1_Импортировать.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_1_Импортировать.Location = New System.Drawing.Point(3, 33)
        Me.Panel_1_Импортировать.Name = "Panel_1_Импортировать"
        Me.Panel_1_Импортировать.Size = New System.Drawing.Size(489, 89)
        Me.Panel_1_Импортировать.TabIndex = 3
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 1
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.lbl_Msg_Imp, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.btn_Импорт, 0, 1)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 2
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 45.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 55.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(487, 87)
        Me.TableLayoutPanel5.TabIndex = 0
        '
        'lbl_Msg_Imp
        '
        Me.lbl_Msg_Imp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_Msg_Imp.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbl_Msg_Imp.ForeColor = System.Drawing.Color.Brown
        Me.lbl_Msg_Imp.Location = New System.Drawing.Point(3, 0)
        Me.lbl_Msg_Imp.Name = "lbl_Msg_Imp"
        Me.lbl_Msg_Imp.Padding = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.lbl_Msg_Imp.Size = New System.Drawing.Size(481, 39)
        Me.lbl_Msg_Imp.TabIndex = 0
        Me.lbl_Msg_Imp.Text = "При объединении данных в одну базу (загрузка лесничеств в сводную базу по субъект" & _
            "у) или при  переходе на новую версию"
        Me.lbl_Msg_Imp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbl_Msg_Imp.UseMnemonic = False
        '
        'btn_Импорт
        '
        Me.btn_Импорт.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btn_Импорт.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_Импорт.ForeColor = System.Drawing.Color.MidnightBlue
        Me.btn_Импорт.Location = New System.Drawing.Point(127, 45)
        Me.btn_Импорт.Margin = New System.Windows.Forms.Padding(3, 6, 3, 6)
        Me.btn_Импорт.Name = "btn_Импорт"
        Me.btn_Импорт.Size = New System.Drawing.Size(233, 36)
        Me.btn_Импорт.TabIndex = 1
        Me.btn_Импорт.Text = "Импорт"
        Me.btn_Импорт.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.LightGray
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TableLayoutPanel7.SetColumnSpan(Me.Label14, 2)
        Me.Label14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label14.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.Label14.Location = New System.Drawing.Point(3, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.Label14.Size = New System.Drawing.Size(984, 30)
        Me.Label14.TabIndex = 1
        Me.Label14.Text = "Экспорт и импорт"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel_7_Перессылка
        '
        Me.Panel_7_Перессылка.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_7_Перессылка.Controls.Add(Me.TableLayoutPanel11)
        Me.Panel_7_Перессылка.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_7_Перессылка.Location = New System.Drawing.Point(498, 33)
        Me.Panel_7_Перессылка.Name = "Panel_7_Перессылка"
        Me.Panel_7_Перессылка.Size = New System.Drawing.Size(489, 89)
        Me.Panel_7_Перессылка.TabIndex = 0
        '
        'TableLayoutPanel11
        '
        Me.TableLayoutPanel11.ColumnCount = 1
        Me.TableLayoutPanel11.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel11.Controls.Add(Me.btn_Пересылка, 0, 1)
        Me.TableLayoutPanel11.Controls.Add(Me.Label11, 0, 0)
        Me.TableLayoutPanel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel11.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel11.Name = "TableLayoutPanel11"
        Me.TableLayoutPanel11.RowCount = 2
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 45.0!))
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 55.0!))
        Me.TableLayoutPanel11.Size = New System.Drawing.Size(487, 87)
        Me.TableLayoutPanel11.TabIndex = 0
        '
        'btn_Пересылка
        '
        Me.btn_Пересылка.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btn_Пересылка.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_Пересылка.ForeColor = System.Drawing.Color.MidnightBlue
        Me.btn_Пересылка.Location = New System.Drawing.Point(127, 45)
        Me.btn_Пересылка.Margin = New System.Windows.Forms.Padding(3, 6, 3, 6)
        Me.btn_Пересылка.Name = "btn_Пересылка"
        Me.btn_Пересылка.Size = New System.Drawing.Size(233, 36)
        Me.btn_Пересылка.TabIndex = 1
        Me.btn_Пересылка.Tag = "9"
        Me.btn_Пересылка.Text = "Получить данные для пересылки"
        Me.btn_Пересылка.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Brown
        Me.Label11.Location = New System.Drawing.Point(3, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Padding = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.Label11.Size = New System.Drawing.Size(481, 39)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Для сохранения информации базы данных в транспортных файлах "
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label11.UseMnemonic = False
        '
        'Panel_8_ОбновитьСловари
        '
        Me.Panel_8_ОбновитьСловари.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_8_ОбновитьСловари.Controls.Add(Me.TableLayoutPanel6)
        Me.Panel_8_ОбновитьСловари.Location = New System.Drawing.Point(1067, 490)
        Me.Panel_8_ОбновитьСловари.Name = "Panel_8_ОбновитьСловари"
        Me.Panel_8_ОбновитьСловари.Size = New System.Drawing.Size(68, 89)
        Me.Panel_8_ОбновитьСловари.TabIndex = 4
        Me.Panel_8_ОбновитьСловари.Visible = True
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.ColumnCount = 1
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel6.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.btn_ОбновитьСловари, 0, 1)
        Me.TableLayoutPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 2
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 45.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 55.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(66, 87)
        Me.TableLayoutPanel6.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Brown
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.Label1.Size = New System.Drawing.Size(60, 39)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Обновление словаря субъектов, лесничеств, уч.лесничеств"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label1.UseMnemonic = False
        '
        'btn_ОбновитьСловари
        '
        Me.btn_ОбновитьСловари.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btn_ОбновитьСловари.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_ОбновитьСловари.ForeColor = System.Drawing.Color.MidnightBlue
        Me.btn_ОбновитьСловари.Location = New System.Drawing.Point(3, 45)
        Me.btn_ОбновитьСловари.Margin = New System.Windows.Forms.Padding(3, 6, 3, 6)
        Me.btn_ОбновитьСловари.Name = "btn_ОбновитьСловари"
        Me.btn_ОбновитьСловари.Size = New System.Drawing.Size(60, 36)
        Me.btn_ОбновитьСловари.TabIndex = 1
        Me.btn_ОбновитьСловари.Text = "Обновить словари"
        Me.btn_ОбновитьСловари.UseVisualStyleBackColor = True
        '
        'Panel_1_ВыборСубЛесн
        '
        Me.Panel_1_ВыборСубЛесн.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel_1_ВыборСубЛесн, 3)
        Me.Panel_1_ВыборСубЛесн.Controls.Add(Me.TableLayoutPanel3)
        Me.Panel_1_ВыборСубЛесн.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_1_ВыборСубЛесн.Location = New System.Drawing.Point(77, 156)
        Me.Panel_1_ВыборСубЛесн.Name = "Panel_1_ВыборСубЛесн"
        Me.TableLayoutPanel1.SetRowSpan(Me.Panel_1_ВыборСубЛесн, 2)
        Me.Panel_1_ВыборСубЛесн.Size = New System.Drawing.Size(984, 168)
        Me.Panel_1_ВыборСубЛесн.TabIndex = 5
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 3
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 155.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 155.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.lbl_1_2_СубъектРФ, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.btn_ОчиститьВсе, 2, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.lbl_LesnName, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.cmbox_СубъектРФ, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.cmbox_Лесничество, 1, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.btn_Подтвердить, 2, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.btn_Изменить, 2, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.lbl_Panel_1_Caption, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.lbl_Remark, 1, 3)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 4
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(982, 166)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'lbl_1_2_СубъектРФ
        '
        Me.lbl_1_2_СубъектРФ.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_1_2_СубъектРФ.AutoSize = True
        Me.lbl_1_2_СубъектРФ.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbl_1_2_СубъектРФ.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.lbl_1_2_СубъектРФ.Location = New System.Drawing.Point(3, 54)
        Me.lbl_1_2_СубъектРФ.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.lbl_1_2_СубъектРФ.Name = "lbl_1_2_СубъектРФ"
        Me.lbl_1_2_СубъектРФ.Size = New System.Drawing.Size(149, 13)
        Me.lbl_1_2_СубъектРФ.TabIndex = 1
        Me.lbl_1_2_СубъектРФ.Text = "Субъект РФ:"
        Me.lbl_1_2_СубъектРФ.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btn_ОчиститьВсе
        '
        Me.btn_ОчиститьВсе.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btn_ОчиститьВсе.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_ОчиститьВсе.ForeColor = System.Drawing.Color.MidnightBlue
        Me.btn_ОчиститьВсе.Location = New System.Drawing.Point(842, 126)
        Me.btn_ОчиститьВсе.Name = "btn_ОчиститьВсе"
        Me.btn_ОчиститьВсе.Size = New System.Drawing.Size(124, 23)
        Me.btn_ОчиститьВсе.TabIndex = 1
        Me.btn_ОчиститьВсе.Tag = "8"
        Me.btn_ОчиститьВсе.Text = "Очистить БД "
        Me.btn_ОчиститьВсе.UseVisualStyleBackColor = True
        '
        'lbl_LesnName
        '
        Me.lbl_LesnName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_LesnName.AutoSize = True
        Me.lbl_LesnName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_LesnName.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.lbl_LesnName.Location = New System.Drawing.Point(3, 94)
        Me.lbl_LesnName.Margin = New System.Windows.Forms.Padding(3)
        Me.lbl_LesnName.Name = "lbl_LesnName"
        Me.lbl_LesnName.Size = New System.Drawing.Size(149, 13)
        Me.lbl_LesnName.TabIndex = 1
        Me.lbl_LesnName.Text = "Лесничество:"
        Me.lbl_LesnName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmbox_СубъектРФ
        '
        Me.cmbox_СубъектРФ.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.cmbox_СубъектРФ.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbox_СубъектРФ.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbox_СубъектРФ.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbox_СубъектРФ.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbox_СубъектРФ.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmbox_СубъектРФ.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.cmbox_СубъектРФ.FormattingEnabled = True
        Me.cmbox_СубъектРФ.Location = New System.Drawing.Point(158, 46)
        Me.cmbox_СубъектРФ.Name = "cmbox_СубъектРФ"
        Me.cmbox_СубъектРФ.Size = New System.Drawing.Size(666, 21)
        Me.cmbox_СубъектРФ.TabIndex = 2
        '
        'cmbox_Лесничество
        '
        Me.cmbox_Лесничество.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbox_Лесничество.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbox_Лесничество.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbox_Лесничество.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbox_Лесничество.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmbox_Лесничество.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.cmbox_Лесничество.FormattingEnabled = True
        Me.cmbox_Лесничество.Location = New System.Drawing.Point(158, 86)
        Me.cmbox_Лесничество.Name = "cmbox_Лесничество"
        Me.cmbox_Лесничество.Size = New System.Drawing.Size(666, 21)
        Me.cmbox_Лесничество.TabIndex = 2
        '
        'btn_Подтвердить
        '
        Me.btn_Подтвердить.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btn_Подтвердить.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btn_Подтвердить.ForeColor = System.Drawing.Color.MidnightBlue
        Me.btn_Подтвердить.Location = New System.Drawing.Point(842, 44)
        Me.btn_Подтвердить.Name = "btn_Подтвердить"
        Me.btn_Подтвердить.Size = New System.Drawing.Size(124, 23)
        Me.btn_Подтвердить.TabIndex = 3
        Me.btn_Подтвердить.Tag = "1"
        Me.btn_Подтвердить.Text = "Подтвердить"
        Me.btn_Подтвердить.UseVisualStyleBackColor = True
        '
        'btn_Изменить
        '
        Me.btn_Изменить.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btn_Изменить.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btn_Изменить.ForeColor = System.Drawing.Color.MidnightBlue
        Me.btn_Изменить.Location = New System.Drawing.Point(842, 84)
        Me.btn_Изменить.Name = "btn_Изменить"
        Me.btn_Изменить.Size = New System.Drawing.Size(124, 23)
        Me.btn_Изменить.TabIndex = 3
        Me.btn_Изменить.Tag = "2"
        Me.btn_Изменить.Text = "Изменить"
        Me.btn_Изменить.UseVisualStyleBackColor = True
        '
        'lbl_Panel_1_Caption
        '
        Me.lbl_Panel_1_Caption.AutoSize = True
        Me.lbl_Panel_1_Caption.BackColor = System.Drawing.Color.LightGray
        Me.TableLayoutPanel3.SetColumnSpan(Me.lbl_Panel_1_Caption, 3)
        Me.lbl_Panel_1_Caption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_Panel_1_Caption.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbl_Panel_1_Caption.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.lbl_Panel_1_Caption.Location = New System.Drawing.Point(0, 0)
        Me.lbl_Panel_1_Caption.Margin = New System.Windows.Forms.Padding(0)
        Me.lbl_Panel_1_Caption.Name = "lbl_Panel_1_Caption"
        Me.lbl_Panel_1_Caption.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.lbl_Panel_1_Caption.Size = New System.Drawing.Size(982, 30)
        Me.lbl_Panel_1_Caption.TabIndex = 1
        Me.lbl_Panel_1_Caption.Text = "Настройка организации"
        Me.lbl_Panel_1_Caption.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_Remark
        '
        Me.lbl_Remark.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_Remark.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic)
        Me.lbl_Remark.ForeColor = System.Drawing.Color.Brown
        Me.lbl_Remark.Location = New System.Drawing.Point(158, 110)
        Me.lbl_Remark.Name = "lbl_Remark"
        Me.lbl_Remark.Size = New System.Drawing.Size(666, 56)
        Me.lbl_Remark.TabIndex = 4
        Me.lbl_Remark.Text = "Внимание! Если данные вводятся  или объединяются в субъекте РФ, то в списке «Лес" & _
            "ничество» выбирается пункт «(Все)»"
        Me.lbl_Remark.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 330.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 330.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 330.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel_1_ВыборСубЛесн, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel7, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel_8_ОбновитьСловари, 4, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel4, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.lbl_InfoTech, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btn_Выход, 3, 8)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 9
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 11.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 94.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 125.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1138, 673)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1138, 673)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Главная"
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.TableLayoutPanel8.ResumeLayout(False)
        Me.TableLayoutPanel8.PerformLayout()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.Panel_2_ВыборБДОИП24.ResumeLayout(False)
        Me.TableLayoutPanel10.ResumeLayout(False)
        Me.Panel_3_ВыборПериодОтчета.ResumeLayout(False)
        Me.TableLayoutPanel9.ResumeLayout(False)
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.TableLayoutPanel7.PerformLayout()
        Me.Panel_1_Импортировать.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.Panel_7_Перессылка.ResumeLayout(False)
        Me.TableLayoutPanel11.ResumeLayout(False)
        Me.Panel_8_ОбновитьСловари.ResumeLayout(False)
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.Panel_1_ВыборСубЛесн.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btn_Выход As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel_1_ВыборСубЛесн As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbl_1_2_СубъектРФ As System.Windows.Forms.Label
    Friend WithEvents btn_ОчиститьВсе As System.Windows.Forms.Button
    Friend WithEvents lbl_LesnName As System.Windows.Forms.Label
    Public WithEvents cmbox_СубъектРФ As System.Windows.Forms.ComboBox
    Public WithEvents cmbox_Лесничество As System.Windows.Forms.ComboBox
    Friend WithEvents btn_Подтвердить As System.Windows.Forms.Button
    Friend WithEvents btn_Изменить As System.Windows.Forms.Button
    Friend WithEvents lbl_Panel_1_Caption As System.Windows.Forms.Label
    Friend WithEvents lbl_Remark As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel7 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel_7_Перессылка As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel11 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btn_Пересылка As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel_2_ВыборБДОИП24 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel10 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btn_Ввод As System.Windows.Forms.Button
    Friend WithEvents Panel_3_ВыборПериодОтчета As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel9 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btn_Экспорт As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lbl_InfoTech As System.Windows.Forms.Label
    Friend WithEvents lbl_НазваниеПрограммы As System.Windows.Forms.Label
    Friend WithEvents lbl_ПояснениеКЗаголовку As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel8 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbox_ПериодОтчета As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_Приказ As System.Windows.Forms.Label
    Friend WithEvents lbl_ПолноеНазвание As System.Windows.Forms.Label
    Friend WithEvents Panel_8_ОбновитьСловари As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel6 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_ОбновитьСловари As System.Windows.Forms.Button
    Friend WithEvents Panel_1_Импортировать As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbl_Msg_Imp As System.Windows.Forms.Label
    Friend WithEvents btn_Импорт As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label

End Class
