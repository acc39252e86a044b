Partial Class frmContracts
    Inherits System.Windows.Forms.Form

    'NOTE: THE FOLLOWING PROCEDURE IS REQUIRED BY THE WINDOWS FORM DESIGNER
    'IT CAN BE MODIFIED USING THE WINDOWS FORM DESIGNER.  
    'DO NOT MODIFY IT USING THE CODE EDITOR.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim dataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContracts))
        Me.TableLayoutPanel_0_Главная = New System.Windows.Forms.TableLayoutPanel()
        Me.dtGrid = New System.Windows.Forms.DataGridView()
        Me.Panel_2_ИнфоОСтроках = New System.Windows.Forms.Panel()
        Me.bdNavigator = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorCountItem = New System.Windows.Forms.ToolStripLabel()
        Me.BindingNavigatorMoveFirstItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMovePreviousItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox()
        Me.BindingNavigatorSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorMoveNextItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMoveLastItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_СброситьФильтры = New System.Windows.Forms.ToolStripButton()
        Me.lbl_Lesn = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.lbl_Explation = New System.Windows.Forms.ToolStripLabel()
        Me.TblLayot_List = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel_15 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel_15 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmbox_Вкладки_15 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel_5_ФильтрПрекр = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel_9 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel_9 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmbox_ПравоПользования = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btn_Break_Pol = New System.Windows.Forms.Button()
        Me.Panel_0 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel_0 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmbox_Лесничество = New System.Windows.Forms.ComboBox()
        Me.lbl_Лесничество = New System.Windows.Forms.Label()
        Me.Panel_16 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel_16 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmbox_Вкладки_16 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel_8 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel_8 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmbox_Вкладки_8 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel_14 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmbox_Вкладки_14 = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btn_Добавить = New System.Windows.Forms.Button()
        Me.btn_Редактировать = New System.Windows.Forms.Button()
        Me.btn_УдалитьЗапись = New System.Windows.Forms.Button()
        Me.btn_Close = New System.Windows.Forms.Button()
        Me.TableLayoutPanel_0_Главная.SuspendLayout()
        CType(Me.dtGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_2_ИнфоОСтроках.SuspendLayout()
        CType(Me.bdNavigator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.bdNavigator.SuspendLayout()
        Me.TblLayot_List.SuspendLayout()
        Me.Panel_15.SuspendLayout()
        Me.TableLayoutPanel_15.SuspendLayout()
        Me.Panel_5_ФильтрПрекр.SuspendLayout()
        Me.Panel_9.SuspendLayout()
        Me.TableLayoutPanel_9.SuspendLayout()
        Me.Panel_0.SuspendLayout()
        Me.TableLayoutPanel_0.SuspendLayout()
        Me.Panel_16.SuspendLayout()
        Me.TableLayoutPanel_16.SuspendLayout()
        Me.Panel_8.SuspendLayout()
        Me.TableLayoutPanel_8.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel_14.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel_0_Главная
        '
        Me.TableLayoutPanel_0_Главная.ColumnCount = 6
        Me.TableLayoutPanel_0_Главная.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel_0_Главная.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.TableLayoutPanel_0_Главная.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel_0_Главная.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel_0_Главная.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TableLayoutPanel_0_Главная.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel_0_Главная.Controls.Add(Me.dtGrid, 1, 3)
        Me.TableLayoutPanel_0_Главная.Controls.Add(Me.Panel_2_ИнфоОСтроках, 1, 2)
        Me.TableLayoutPanel_0_Главная.Controls.Add(Me.TblLayot_List, 1, 1)
        Me.TableLayoutPanel_0_Главная.Controls.Add(Me.btn_Close, 4, 1)
        Me.TableLayoutPanel_0_Главная.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel_0_Главная.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel_0_Главная.Name = "TableLayoutPanel_0_Главная"
        Me.TableLayoutPanel_0_Главная.RowCount = 8
        Me.TableLayoutPanel_0_Главная.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel_0_Главная.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.TableLayoutPanel_0_Главная.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel_0_Главная.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel_0_Главная.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel_0_Главная.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel_0_Главная.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel_0_Главная.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel_0_Главная.Size = New System.Drawing.Size(1347, 668)
        Me.TableLayoutPanel_0_Главная.TabIndex = 0
        '
        'dtGrid
        '
        Me.dtGrid.AllowUserToAddRows = False
        Me.dtGrid.AllowUserToDeleteRows = False
        dataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dtGrid.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle8
        Me.dtGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
        Me.dtGrid.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.dtGrid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.DimGray
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.LightGray
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.Desktop
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dtGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dtGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TableLayoutPanel_0_Главная.SetColumnSpan(Me.dtGrid, 4)
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Maroon
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dtGrid.DefaultCellStyle = DataGridViewCellStyle2
        Me.dtGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dtGrid.EnableHeadersVisualStyles = False
        Me.dtGrid.Location = New System.Drawing.Point(26, 145)
        Me.dtGrid.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.dtGrid.MultiSelect = False
        Me.dtGrid.Name = "dtGrid"
        Me.dtGrid.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.PowderBlue
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.Desktop
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dtGrid.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dtGrid.RowHeadersWidth = 22
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.Azure
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dtGrid.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.TableLayoutPanel_0_Главная.SetRowSpan(Me.dtGrid, 4)
        Me.dtGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dtGrid.Size = New System.Drawing.Size(1292, 509)
        Me.dtGrid.TabIndex = 2
        '
        'Panel_2_ИнфоОСтроках
        '
        Me.Panel_2_ИнфоОСтроках.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TableLayoutPanel_0_Главная.SetColumnSpan(Me.Panel_2_ИнфоОСтроках, 4)
        Me.Panel_2_ИнфоОСтроках.Controls.Add(Me.bdNavigator)
        Me.Panel_2_ИнфоОСтроках.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_2_ИнфоОСтроках.Location = New System.Drawing.Point(26, 113)
        Me.Panel_2_ИнфоОСтроках.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Panel_2_ИнфоОСтроках.Name = "Panel_2_ИнфоОСтроках"
        Me.Panel_2_ИнфоОСтроках.Size = New System.Drawing.Size(1292, 32)
        Me.Panel_2_ИнфоОСтроках.TabIndex = 3
        '
        'bdNavigator
        '
        Me.bdNavigator.AddNewItem = Nothing
        Me.bdNavigator.CountItem = Me.BindingNavigatorCountItem
        Me.bdNavigator.DeleteItem = Nothing
        Me.bdNavigator.Dock = System.Windows.Forms.DockStyle.None
        Me.bdNavigator.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorPositionItem, Me.BindingNavigatorCountItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorSeparator2, Me.btn_СброситьФильтры, Me.lbl_Lesn, Me.ToolStripLabel1, Me.lbl_Explation})
        Me.bdNavigator.Location = New System.Drawing.Point(6, 2)
        Me.bdNavigator.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.bdNavigator.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.bdNavigator.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.bdNavigator.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.bdNavigator.Name = "bdNavigator"
        Me.bdNavigator.PositionItem = Me.BindingNavigatorPositionItem
        Me.bdNavigator.Size = New System.Drawing.Size(368, 25)
        Me.bdNavigator.TabIndex = 9
        Me.bdNavigator.Text = "BindingNavigator1"
        '
        'BindingNavigatorCountItem
        '
        Me.BindingNavigatorCountItem.Name = "BindingNavigatorCountItem"
        Me.BindingNavigatorCountItem.Size = New System.Drawing.Size(43, 22)
        Me.BindingNavigatorCountItem.Text = "для {0}"
        Me.BindingNavigatorCountItem.ToolTipText = "Общее число элементов"
        '
        'BindingNavigatorMoveFirstItem
        '
        Me.BindingNavigatorMoveFirstItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveFirstItem.Image = CType(resources.GetObject("BindingNavigatorMoveFirstItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveFirstItem.Name = "BindingNavigatorMoveFirstItem"
        Me.BindingNavigatorMoveFirstItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveFirstItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveFirstItem.Text = "Переместить в начало"
        '
        'BindingNavigatorMovePreviousItem
        '
        Me.BindingNavigatorMovePreviousItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMovePreviousItem.Image = CType(resources.GetObject("BindingNavigatorMovePreviousItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMovePreviousItem.Name = "BindingNavigatorMovePreviousItem"
        Me.BindingNavigatorMovePreviousItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMovePreviousItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMovePreviousItem.Text = "Переместить назад"
        '
        'BindingNavigatorSeparator
        '
        Me.BindingNavigatorSeparator.Name = "BindingNavigatorSeparator"
        Me.BindingNavigatorSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorPositionItem
        '
        Me.BindingNavigatorPositionItem.AccessibleName = "Положение"
        Me.BindingNavigatorPositionItem.AutoSize = False
        Me.BindingNavigatorPositionItem.Name = "BindingNavigatorPositionItem"
        Me.BindingNavigatorPositionItem.Size = New System.Drawing.Size(50, 23)
        Me.BindingNavigatorPositionItem.Text = "0"
        Me.BindingNavigatorPositionItem.ToolTipText = "Текущее положение"
        '
        'BindingNavigatorSeparator1
        '
        Me.BindingNavigatorSeparator1.Name = "BindingNavigatorSeparator1"
        Me.BindingNavigatorSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorMoveNextItem
        '
        Me.BindingNavigatorMoveNextItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveNextItem.Image = CType(resources.GetObject("BindingNavigatorMoveNextItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveNextItem.Name = "BindingNavigatorMoveNextItem"
        Me.BindingNavigatorMoveNextItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveNextItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveNextItem.Text = "Переместить вперед"
        '
        'BindingNavigatorMoveLastItem
        '
        Me.BindingNavigatorMoveLastItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveLastItem.Image = CType(resources.GetObject("BindingNavigatorMoveLastItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveLastItem.Name = "BindingNavigatorMoveLastItem"
        Me.BindingNavigatorMoveLastItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveLastItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveLastItem.Text = "Переместить в конец"
        '
        'BindingNavigatorSeparator2
        '
        Me.BindingNavigatorSeparator2.Name = "BindingNavigatorSeparator2"
        Me.BindingNavigatorSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btn_СброситьФильтры
        '
        Me.btn_СброситьФильтры.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btn_СброситьФильтры.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btn_СброситьФильтры.ForeColor = System.Drawing.Color.DarkBlue
        Me.btn_СброситьФильтры.Image = CType(resources.GetObject("btn_СброситьФильтры.Image"), System.Drawing.Image)
        Me.btn_СброситьФильтры.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_СброситьФильтры.Name = "btn_СброситьФильтры"
        Me.btn_СброситьФильтры.Size = New System.Drawing.Size(121, 22)
        Me.btn_СброситьФильтры.Text = "Сбросить фильтры"
        Me.btn_СброситьФильтры.Visible = False
        '
        'lbl_Lesn
        '
        Me.lbl_Lesn.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold)
        Me.lbl_Lesn.ForeColor = System.Drawing.Color.DarkBlue
        Me.lbl_Lesn.Name = "lbl_Lesn"
        Me.lbl_Lesn.Size = New System.Drawing.Size(136, 22)
        Me.lbl_Lesn.Text = "ToolStripLabel1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold)
        Me.ToolStripLabel1.ForeColor = System.Drawing.Color.DarkBlue
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(15, 22)
        Me.ToolStripLabel1.Text = "-"
        '
        'lbl_Explation
        '
        Me.lbl_Explation.ActiveLinkColor = System.Drawing.Color.Brown
        Me.lbl_Explation.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbl_Explation.ForeColor = System.Drawing.Color.DarkBlue
        Me.lbl_Explation.Name = "lbl_Explation"
        Me.lbl_Explation.Size = New System.Drawing.Size(0, 22)
        Me.lbl_Explation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TblLayot_List
        '
        Me.TblLayot_List.ColumnCount = 7
        Me.TableLayoutPanel_0_Главная.SetColumnSpan(Me.TblLayot_List, 3)
        Me.TblLayot_List.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 220.0!))
        Me.TblLayot_List.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 280.0!))
        Me.TblLayot_List.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TblLayot_List.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TblLayot_List.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TblLayot_List.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 220.0!))
        Me.TblLayot_List.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TblLayot_List.Controls.Add(Me.Panel_15, 1, 0)
        Me.TblLayot_List.Controls.Add(Me.Panel_5_ФильтрПрекр, 6, 0)
        Me.TblLayot_List.Controls.Add(Me.Panel_9, 1, 0)
        Me.TblLayot_List.Controls.Add(Me.Panel_0, 0, 0)
        Me.TblLayot_List.Controls.Add(Me.Panel_16, 3, 0)
        Me.TblLayot_List.Controls.Add(Me.Panel_8, 4, 0)
        Me.TblLayot_List.Controls.Add(Me.Panel1, 5, 0)
        Me.TblLayot_List.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblLayot_List.Location = New System.Drawing.Point(23, 35)
        Me.TblLayot_List.Margin = New System.Windows.Forms.Padding(0)
        Me.TblLayot_List.Name = "TblLayot_List"
        Me.TblLayot_List.RowCount = 1
        Me.TblLayot_List.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TblLayot_List.Size = New System.Drawing.Size(1098, 75)
        Me.TblLayot_List.TabIndex = 10
        '
        'Panel_15
        '
        Me.Panel_15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_15.Controls.Add(Me.TableLayoutPanel_15)
        Me.Panel_15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_15.Location = New System.Drawing.Point(223, 0)
        Me.Panel_15.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.Panel_15.Name = "Panel_15"
        Me.Panel_15.Size = New System.Drawing.Size(277, 75)
        Me.Panel_15.TabIndex = 12
        '
        'TableLayoutPanel_15
        '
        Me.TableLayoutPanel_15.ColumnCount = 1
        Me.TableLayoutPanel_15.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel_15.Controls.Add(Me.cmbox_Вкладки_15, 0, 1)
        Me.TableLayoutPanel_15.Controls.Add(Me.Label2, 0, 0)
        Me.TableLayoutPanel_15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel_15.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel_15.Name = "TableLayoutPanel_15"
        Me.TableLayoutPanel_15.RowCount = 2
        Me.TableLayoutPanel_15.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel_15.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel_15.Size = New System.Drawing.Size(275, 73)
        Me.TableLayoutPanel_15.TabIndex = 0
        '
        'cmbox_Вкладки_15
        '
        Me.cmbox_Вкладки_15.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbox_Вкладки_15.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbox_Вкладки_15.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbox_Вкладки_15.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbox_Вкладки_15.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmbox_Вкладки_15.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.cmbox_Вкладки_15.FormattingEnabled = True
        Me.cmbox_Вкладки_15.Location = New System.Drawing.Point(3, 44)
        Me.cmbox_Вкладки_15.Name = "cmbox_Вкладки_15"
        Me.cmbox_Вкладки_15.Size = New System.Drawing.Size(269, 21)
        Me.cmbox_Вкладки_15.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.Label2.Location = New System.Drawing.Point(3, 5)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(238, 28)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Мероприятия по воспроизводству лесов:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel_5_ФильтрПрекр
        '
        Me.Panel_5_ФильтрПрекр.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_5_ФильтрПрекр.Controls.Add(Me.Label4)
        Me.Panel_5_ФильтрПрекр.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_5_ФильтрПрекр.Location = New System.Drawing.Point(1083, 0)
        Me.Panel_5_ФильтрПрекр.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.Panel_5_ФильтрПрекр.Name = "Panel_5_ФильтрПрекр"
        Me.Panel_5_ФильтрПрекр.Size = New System.Drawing.Size(15, 75)
        Me.Panel_5_ФильтрПрекр.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(13, 73)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Внимание! " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "При вводе числовых значений целая и дробная часть разделяются запятой, а не точкой!"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel_9
        '
        Me.Panel_9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_9.Controls.Add(Me.TableLayoutPanel_9)
        Me.Panel_9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_9.Location = New System.Drawing.Point(503, 0)
        Me.Panel_9.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.Panel_9.Name = "Panel_9"
        Me.Panel_9.Size = New System.Drawing.Size(117, 75)
        Me.Panel_9.TabIndex = 11
        '
        'TableLayoutPanel_9
        '
        Me.TableLayoutPanel_9.ColumnCount = 2
        Me.TableLayoutPanel_9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel_9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel_9.Controls.Add(Me.cmbox_ПравоПользования, 0, 1)
        Me.TableLayoutPanel_9.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel_9.Controls.Add(Me.btn_Break_Pol, 1, 1)
        Me.TableLayoutPanel_9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel_9.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel_9.Name = "TableLayoutPanel_9"
        Me.TableLayoutPanel_9.RowCount = 2
        Me.TableLayoutPanel_9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel_9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel_9.Size = New System.Drawing.Size(115, 73)
        Me.TableLayoutPanel_9.TabIndex = 0
        '
        'cmbox_ПравоПользования
        '
        Me.cmbox_ПравоПользования.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbox_ПравоПользования.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbox_ПравоПользования.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbox_ПравоПользования.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbox_ПравоПользования.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmbox_ПравоПользования.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.cmbox_ПравоПользования.FormattingEnabled = True
        Me.cmbox_ПравоПользования.Location = New System.Drawing.Point(3, 44)
        Me.cmbox_ПравоПользования.Name = "cmbox_ПравоПользования"
        Me.cmbox_ПравоПользования.Size = New System.Drawing.Size(83, 21)
        Me.cmbox_ПравоПользования.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 30)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Право пользования:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btn_Break_Pol
        '
        Me.btn_Break_Pol.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btn_Break_Pol.Location = New System.Drawing.Point(92, 43)
        Me.btn_Break_Pol.Name = "btn_Break_Pol"
        Me.btn_Break_Pol.Size = New System.Drawing.Size(20, 23)
        Me.btn_Break_Pol.TabIndex = 4
        Me.btn_Break_Pol.Text = "X"
        Me.btn_Break_Pol.UseVisualStyleBackColor = True
        '
        'Panel_0
        '
        Me.Panel_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_0.Controls.Add(Me.TableLayoutPanel_0)
        Me.Panel_0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_0.Location = New System.Drawing.Point(3, 0)
        Me.Panel_0.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.Panel_0.Name = "Panel_0"
        Me.Panel_0.Size = New System.Drawing.Size(217, 75)
        Me.Panel_0.TabIndex = 0
        '
        'TableLayoutPanel_0
        '
        Me.TableLayoutPanel_0.ColumnCount = 1
        Me.TableLayoutPanel_0.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel_0.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel_0.Controls.Add(Me.cmbox_Лесничество, 0, 1)
        Me.TableLayoutPanel_0.Controls.Add(Me.lbl_Лесничество, 0, 0)
        Me.TableLayoutPanel_0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel_0.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel_0.Name = "TableLayoutPanel_0"
        Me.TableLayoutPanel_0.RowCount = 2
        Me.TableLayoutPanel_0.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel_0.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel_0.Size = New System.Drawing.Size(215, 73)
        Me.TableLayoutPanel_0.TabIndex = 0
        '
        'cmbox_Лесничество
        '
        Me.cmbox_Лесничество.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbox_Лесничество.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbox_Лесничество.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbox_Лесничество.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbox_Лесничество.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmbox_Лесничество.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.cmbox_Лесничество.FormattingEnabled = True
        Me.cmbox_Лесничество.Location = New System.Drawing.Point(3, 44)
        Me.cmbox_Лесничество.Name = "cmbox_Лесничество"
        Me.cmbox_Лесничество.Size = New System.Drawing.Size(209, 21)
        Me.cmbox_Лесничество.TabIndex = 3
        '
        'lbl_Лесничество
        '
        Me.lbl_Лесничество.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_Лесничество.AutoSize = True
        Me.lbl_Лесничество.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lbl_Лесничество.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.lbl_Лесничество.Location = New System.Drawing.Point(3, 19)
        Me.lbl_Лесничество.Margin = New System.Windows.Forms.Padding(3)
        Me.lbl_Лесничество.Name = "lbl_Лесничество"
        Me.lbl_Лесничество.Size = New System.Drawing.Size(100, 14)
        Me.lbl_Лесничество.TabIndex = 2
        Me.lbl_Лесничество.Text = "Лесничество:"
        Me.lbl_Лесничество.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel_16
        '
        Me.Panel_16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_16.Controls.Add(Me.TableLayoutPanel_16)
        Me.Panel_16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_16.Location = New System.Drawing.Point(623, 0)
        Me.Panel_16.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.Panel_16.Name = "Panel_16"
        Me.Panel_16.Size = New System.Drawing.Size(117, 75)
        Me.Panel_16.TabIndex = 11
        '
        'TableLayoutPanel_16
        '
        Me.TableLayoutPanel_16.ColumnCount = 1
        Me.TableLayoutPanel_16.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel_16.Controls.Add(Me.cmbox_Вкладки_16, 0, 1)
        Me.TableLayoutPanel_16.Controls.Add(Me.Label3, 0, 0)
        Me.TableLayoutPanel_16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel_16.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel_16.Name = "TableLayoutPanel_16"
        Me.TableLayoutPanel_16.RowCount = 2
        Me.TableLayoutPanel_16.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel_16.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel_16.Size = New System.Drawing.Size(115, 73)
        Me.TableLayoutPanel_16.TabIndex = 0
        '
        'cmbox_Вкладки_16
        '
        Me.cmbox_Вкладки_16.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbox_Вкладки_16.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbox_Вкладки_16.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbox_Вкладки_16.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbox_Вкладки_16.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmbox_Вкладки_16.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.cmbox_Вкладки_16.FormattingEnabled = True
        Me.cmbox_Вкладки_16.Location = New System.Drawing.Point(3, 44)
        Me.cmbox_Вкладки_16.Name = "cmbox_Вкладки_16"
        Me.cmbox_Вкладки_16.Size = New System.Drawing.Size(109, 21)
        Me.cmbox_Вкладки_16.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.Label3.Location = New System.Drawing.Point(3, 3)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(107, 30)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Мероприятия по  охране и  защите лесов:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel_8
        '
        Me.Panel_8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_8.Controls.Add(Me.TableLayoutPanel_8)
        Me.Panel_8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_8.Location = New System.Drawing.Point(743, 0)
        Me.Panel_8.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.Panel_8.Name = "Panel_8"
        Me.Panel_8.Size = New System.Drawing.Size(117, 75)
        Me.Panel_8.TabIndex = 11
        '
        'TableLayoutPanel_8
        '
        Me.TableLayoutPanel_8.ColumnCount = 1
        Me.TableLayoutPanel_8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel_8.Controls.Add(Me.cmbox_Вкладки_8, 0, 1)
        Me.TableLayoutPanel_8.Controls.Add(Me.Label5, 0, 0)
        Me.TableLayoutPanel_8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel_8.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel_8.Name = "TableLayoutPanel_8"
        Me.TableLayoutPanel_8.RowCount = 2
        Me.TableLayoutPanel_8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel_8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel_8.Size = New System.Drawing.Size(115, 73)
        Me.TableLayoutPanel_8.TabIndex = 0
        '
        'cmbox_Вкладки_8
        '
        Me.cmbox_Вкладки_8.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbox_Вкладки_8.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbox_Вкладки_8.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbox_Вкладки_8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbox_Вкладки_8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmbox_Вкладки_8.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.cmbox_Вкладки_8.FormattingEnabled = True
        Me.cmbox_Вкладки_8.Location = New System.Drawing.Point(3, 44)
        Me.cmbox_Вкладки_8.Name = "cmbox_Вкладки_8"
        Me.cmbox_Вкладки_8.Size = New System.Drawing.Size(109, 21)
        Me.cmbox_Вкладки_8.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.Label5.Location = New System.Drawing.Point(3, 3)
        Me.Label5.Margin = New System.Windows.Forms.Padding(3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(98, 30)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Вид лесов по целевому назначению:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.TableLayoutPanel_14)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(863, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(217, 75)
        Me.Panel1.TabIndex = 11
        '
        'TableLayoutPanel_14
        '
        Me.TableLayoutPanel_14.ColumnCount = 4
        Me.TableLayoutPanel_14.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel_14.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 104.0!))
        Me.TableLayoutPanel_14.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 104.0!))
        Me.TableLayoutPanel_14.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 104.0!))
        Me.TableLayoutPanel_14.Controls.Add(Me.cmbox_Вкладки_14, 0, 1)
        Me.TableLayoutPanel_14.Controls.Add(Me.Label7, 0, 0)
        Me.TableLayoutPanel_14.Controls.Add(Me.btn_Добавить, 1, 1)
        Me.TableLayoutPanel_14.Controls.Add(Me.btn_Редактировать, 2, 1)
        Me.TableLayoutPanel_14.Controls.Add(Me.btn_УдалитьЗапись, 3, 1)
        Me.TableLayoutPanel_14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel_14.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel_14.Name = "TableLayoutPanel_14"
        Me.TableLayoutPanel_14.RowCount = 2
        Me.TableLayoutPanel_14.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel_14.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel_14.Size = New System.Drawing.Size(215, 73)
        Me.TableLayoutPanel_14.TabIndex = 0
        '
        'cmbox_Вкладки_14
        '
        Me.cmbox_Вкладки_14.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbox_Вкладки_14.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbox_Вкладки_14.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbox_Вкладки_14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbox_Вкладки_14.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmbox_Вкладки_14.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.cmbox_Вкладки_14.FormattingEnabled = True
        Me.cmbox_Вкладки_14.Location = New System.Drawing.Point(3, 44)
        Me.cmbox_Вкладки_14.Name = "cmbox_Вкладки_14"
        Me.cmbox_Вкладки_14.Size = New System.Drawing.Size(1, 21)
        Me.cmbox_Вкладки_14.TabIndex = 3
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.Label7.Location = New System.Drawing.Point(3, 19)
        Me.Label7.Margin = New System.Windows.Forms.Padding(3)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(1, 14)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Сведения"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btn_Добавить
        '
        Me.btn_Добавить.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Добавить.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btn_Добавить.ForeColor = System.Drawing.Color.Brown
        Me.btn_Добавить.Location = New System.Drawing.Point(-94, 39)
        Me.btn_Добавить.Name = "btn_Добавить"
        Me.btn_Добавить.Size = New System.Drawing.Size(98, 31)
        Me.btn_Добавить.TabIndex = 4
        Me.btn_Добавить.Tag = "1"
        Me.btn_Добавить.Text = "Добавить"
        Me.btn_Добавить.UseVisualStyleBackColor = True
        '
        'btn_Редактировать
        '
        Me.btn_Редактировать.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Редактировать.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btn_Редактировать.ForeColor = System.Drawing.Color.Brown
        Me.btn_Редактировать.Location = New System.Drawing.Point(10, 39)
        Me.btn_Редактировать.Name = "btn_Редактировать"
        Me.btn_Редактировать.Size = New System.Drawing.Size(98, 31)
        Me.btn_Редактировать.TabIndex = 4
        Me.btn_Редактировать.Tag = "2"
        Me.btn_Редактировать.Text = "Редактировать"
        Me.btn_Редактировать.UseVisualStyleBackColor = True
        '
        'btn_УдалитьЗапись
        '
        Me.btn_УдалитьЗапись.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_УдалитьЗапись.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btn_УдалитьЗапись.ForeColor = System.Drawing.Color.Brown
        Me.btn_УдалитьЗапись.Location = New System.Drawing.Point(114, 39)
        Me.btn_УдалитьЗапись.Name = "btn_УдалитьЗапись"
        Me.btn_УдалитьЗапись.Size = New System.Drawing.Size(98, 31)
        Me.btn_УдалитьЗапись.TabIndex = 4
        Me.btn_УдалитьЗапись.Tag = "2"
        Me.btn_УдалитьЗапись.Text = "Удалить"
        Me.btn_УдалитьЗапись.UseVisualStyleBackColor = True
        '
        'btn_Close
        '
        Me.btn_Close.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btn_Close.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btn_Close.ForeColor = System.Drawing.Color.Brown
        Me.btn_Close.Location = New System.Drawing.Point(1124, 52)
        Me.btn_Close.Name = "btn_Close"
        Me.btn_Close.Size = New System.Drawing.Size(193, 40)
        Me.btn_Close.TabIndex = 4
        Me.btn_Close.Text = "Закрыть"
        Me.btn_Close.UseVisualStyleBackColor = True
        '
        'frmContracts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1347, 668)
        Me.Controls.Add(Me.TableLayoutPanel_0_Главная)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmContracts"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmContracts"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.TableLayoutPanel_0_Главная.ResumeLayout(False)
        CType(Me.dtGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_2_ИнфоОСтроках.ResumeLayout(False)
        Me.Panel_2_ИнфоОСтроках.PerformLayout()
        CType(Me.bdNavigator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.bdNavigator.ResumeLayout(False)
        Me.bdNavigator.PerformLayout()
        Me.TblLayot_List.ResumeLayout(False)
        Me.Panel_15.ResumeLayout(False)
        Me.TableLayoutPanel_15.ResumeLayout(False)
        Me.TableLayoutPanel_15.PerformLayout()
        Me.Panel_5_ФильтрПрекр.ResumeLayout(False)
        Me.Panel_9.ResumeLayout(False)
        Me.TableLayoutPanel_9.ResumeLayout(False)
        Me.TableLayoutPanel_9.PerformLayout()
        Me.Panel_0.ResumeLayout(False)
        Me.TableLayoutPanel_0.ResumeLayout(False)
        Me.TableLayoutPanel_0.PerformLayout()
        Me.Panel_16.ResumeLayout(False)
        Me.TableLayoutPanel_16.ResumeLayout(False)
        Me.TableLayoutPanel_16.PerformLayout()
        Me.Panel_8.ResumeLayout(False)
        Me.TableLayoutPanel_8.ResumeLayout(False)
        Me.TableLayoutPanel_8.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel_14.ResumeLayout(False)
        Me.TableLayoutPanel_14.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
