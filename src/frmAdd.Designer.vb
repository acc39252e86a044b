<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdd
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdd))
        Me.Tbl_Panel_Main = New System.Windows.Forms.TableLayoutPanel()
        Me.cmbox_УчЛесво = New System.Windows.Forms.ComboBox()
        Me.txtbox_Урочище = New System.Windows.Forms.TextBox()
        Me.txtbox_Квартал = New System.Windows.Forms.TextBox()
        Me.lbl_0_Les = New System.Windows.Forms.Label()
        Me.lbl_0_УчЛесво = New System.Windows.Forms.Label()
        Me.lbl_0_Урочище = New System.Windows.Forms.Label()
        Me.lbl_0_Квартал = New System.Windows.Forms.Label()
        Me.lbl_0_Выдел = New System.Windows.Forms.Label()
        Me.lbl_1_Площадь = New System.Windows.Forms.Label()
        Me.txtbox_Выдел = New System.Windows.Forms.TextBox()
        Me.txtbox_НазвЛесво = New System.Windows.Forms.TextBox()
        Me.lbl_2_Порода = New System.Windows.Forms.Label()
        Me.lbl_2_Аттестация = New System.Windows.Forms.Label()
        Me.lbl_2_КолВо = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmbox_Аттестация = New System.Windows.Forms.ComboBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.cmbox_Порода = New System.Windows.Forms.ComboBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.txtbox_Площадь = New System.Windows.Forms.TextBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.txtbox_Количество = New System.Windows.Forms.TextBox()
        Me.lbl_2_Семеношение = New System.Windows.Forms.Label()
        Me.Panel_Obj = New System.Windows.Forms.Panel()
        Me.lbl_1_Объект = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.cmbox_Объект = New System.Windows.Forms.ComboBox()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.cmbox_Семеношение = New System.Windows.Forms.ComboBox()
        Me.btn_Exit = New System.Windows.Forms.Button()
        Me.btn_Save = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel_AllFileds = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Tbl_Panel_Main.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel_Obj.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel_AllFileds.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Tbl_Panel_Main
        '
        Me.Tbl_Panel_Main.AutoSize = True
        Me.Tbl_Panel_Main.ColumnCount = 2
        Me.Tbl_Panel_Main.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 178.0!))
        Me.Tbl_Panel_Main.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.Tbl_Panel_Main.Controls.Add(Me.cmbox_УчЛесво, 1, 4)
        Me.Tbl_Panel_Main.Controls.Add(Me.txtbox_Урочище, 1, 5)
        Me.Tbl_Panel_Main.Controls.Add(Me.txtbox_Квартал, 1, 6)
        Me.Tbl_Panel_Main.Controls.Add(Me.lbl_0_Les, 0, 0)
        Me.Tbl_Panel_Main.Controls.Add(Me.lbl_0_УчЛесво, 0, 4)
        Me.Tbl_Panel_Main.Controls.Add(Me.lbl_0_Урочище, 0, 5)
        Me.Tbl_Panel_Main.Controls.Add(Me.lbl_0_Квартал, 0, 6)
        Me.Tbl_Panel_Main.Controls.Add(Me.lbl_0_Выдел, 0, 7)
        Me.Tbl_Panel_Main.Controls.Add(Me.lbl_1_Площадь, 0, 9)
        Me.Tbl_Panel_Main.Controls.Add(Me.txtbox_Выдел, 1, 7)
        Me.Tbl_Panel_Main.Controls.Add(Me.txtbox_НазвЛесво, 1, 0)
        Me.Tbl_Panel_Main.Controls.Add(Me.lbl_2_Порода, 0, 10)
        Me.Tbl_Panel_Main.Controls.Add(Me.lbl_2_Аттестация, 0, 11)
        Me.Tbl_Panel_Main.Controls.Add(Me.lbl_2_КолВо, 0, 13)
        Me.Tbl_Panel_Main.Controls.Add(Me.Panel1, 1, 11)
        Me.Tbl_Panel_Main.Controls.Add(Me.Panel3, 1, 10)
        Me.Tbl_Panel_Main.Controls.Add(Me.Panel4, 1, 9)
        Me.Tbl_Panel_Main.Controls.Add(Me.Panel5, 1, 13)
        Me.Tbl_Panel_Main.Controls.Add(Me.lbl_2_Семеношение, 0, 12)
        Me.Tbl_Panel_Main.Controls.Add(Me.Panel_Obj, 0, 2)
        Me.Tbl_Panel_Main.Controls.Add(Me.Panel2, 1, 2)
        Me.Tbl_Panel_Main.Controls.Add(Me.Panel7, 1, 1)
        Me.Tbl_Panel_Main.Controls.Add(Me.Panel6, 0, 1)
        Me.Tbl_Panel_Main.Controls.Add(Me.Panel8, 1, 12)
        Me.Tbl_Panel_Main.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tbl_Panel_Main.Location = New System.Drawing.Point(0, 0)
        Me.Tbl_Panel_Main.Name = "Tbl_Panel_Main"
        Me.Tbl_Panel_Main.RowCount = 15
        Me.Tbl_Panel_Main.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.Tbl_Panel_Main.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.Tbl_Panel_Main.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.Tbl_Panel_Main.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.Tbl_Panel_Main.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.Tbl_Panel_Main.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.Tbl_Panel_Main.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.Tbl_Panel_Main.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.Tbl_Panel_Main.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.Tbl_Panel_Main.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.Tbl_Panel_Main.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.Tbl_Panel_Main.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.Tbl_Panel_Main.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.Tbl_Panel_Main.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.Tbl_Panel_Main.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.Tbl_Panel_Main.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.Tbl_Panel_Main.Size = New System.Drawing.Size(663, 504)
        Me.Tbl_Panel_Main.TabIndex = 0
        '
        'cmbox_УчЛесво
        '
        Me.cmbox_УчЛесво.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cmbox_УчЛесво.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbox_УчЛесво.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmbox_УчЛесво.FormattingEnabled = True
        Me.cmbox_УчЛесво.Location = New System.Drawing.Point(181, 119)
        Me.cmbox_УчЛесво.Name = "cmbox_УчЛесво"
        Me.cmbox_УчЛесво.Size = New System.Drawing.Size(423, 22)
        Me.cmbox_УчЛесво.TabIndex = 1
        Me.cmbox_УчЛесво.TabStop = False
        Me.cmbox_УчЛесво.Tag = "12"
        '
        'txtbox_Урочище
        '
        Me.txtbox_Урочище.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtbox_Урочище.Location = New System.Drawing.Point(181, 151)
        Me.txtbox_Урочище.Name = "txtbox_Урочище"
        Me.txtbox_Урочище.Size = New System.Drawing.Size(423, 22)
        Me.txtbox_Урочище.TabIndex = 2
        Me.txtbox_Урочище.TabStop = False
        Me.txtbox_Урочище.Tag = "12"
        '
        'txtbox_Квартал
        '
        Me.txtbox_Квартал.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtbox_Квартал.Location = New System.Drawing.Point(181, 187)
        Me.txtbox_Квартал.Name = "txtbox_Квартал"
        Me.txtbox_Квартал.Size = New System.Drawing.Size(423, 22)
        Me.txtbox_Квартал.TabIndex = 2
        Me.txtbox_Квартал.TabStop = False
        Me.txtbox_Квартал.Tag = "12"
        '
        'lbl_0_Les
        '
        Me.lbl_0_Les.AutoSize = True
        Me.lbl_0_Les.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_0_Les.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_0_Les.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.lbl_0_Les.Location = New System.Drawing.Point(3, 0)
        Me.lbl_0_Les.Name = "lbl_0_Les"
        Me.lbl_0_Les.Size = New System.Drawing.Size(172, 36)
        Me.lbl_0_Les.TabIndex = 3
        Me.lbl_0_Les.Text = "Лесничество"
        Me.lbl_0_Les.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_0_УчЛесво
        '
        Me.lbl_0_УчЛесво.AutoSize = True
        Me.lbl_0_УчЛесво.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_0_УчЛесво.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_0_УчЛесво.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.lbl_0_УчЛесво.Location = New System.Drawing.Point(3, 112)
        Me.lbl_0_УчЛесво.Name = "lbl_0_УчЛесво"
        Me.lbl_0_УчЛесво.Size = New System.Drawing.Size(172, 36)
        Me.lbl_0_УчЛесво.TabIndex = 3
        Me.lbl_0_УчЛесво.Text = "Участковое лесничество"
        Me.lbl_0_УчЛесво.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_0_Урочище
        '
        Me.lbl_0_Урочище.AutoSize = True
        Me.lbl_0_Урочище.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_0_Урочище.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_0_Урочище.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.lbl_0_Урочище.Location = New System.Drawing.Point(3, 148)
        Me.lbl_0_Урочище.Name = "lbl_0_Урочище"
        Me.lbl_0_Урочище.Size = New System.Drawing.Size(172, 36)
        Me.lbl_0_Урочище.TabIndex = 3
        Me.lbl_0_Урочище.Text = "Урочище"
        Me.lbl_0_Урочище.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_0_Квартал
        '
        Me.lbl_0_Квартал.AutoSize = True
        Me.lbl_0_Квартал.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_0_Квартал.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_0_Квартал.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.lbl_0_Квартал.Location = New System.Drawing.Point(3, 184)
        Me.lbl_0_Квартал.Name = "lbl_0_Квартал"
        Me.lbl_0_Квартал.Size = New System.Drawing.Size(172, 36)
        Me.lbl_0_Квартал.TabIndex = 3
        Me.lbl_0_Квартал.Text = "Квартал"
        Me.lbl_0_Квартал.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_0_Выдел
        '
        Me.lbl_0_Выдел.AutoSize = True
        Me.lbl_0_Выдел.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_0_Выдел.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_0_Выдел.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.lbl_0_Выдел.Location = New System.Drawing.Point(3, 220)
        Me.lbl_0_Выдел.Name = "lbl_0_Выдел"
        Me.lbl_0_Выдел.Size = New System.Drawing.Size(172, 36)
        Me.lbl_0_Выдел.TabIndex = 3
        Me.lbl_0_Выдел.Text = "Выделы"
        Me.lbl_0_Выдел.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_1_Площадь
        '
        Me.lbl_1_Площадь.AutoSize = True
        Me.lbl_1_Площадь.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_1_Площадь.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_1_Площадь.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.lbl_1_Площадь.Location = New System.Drawing.Point(3, 276)
        Me.lbl_1_Площадь.Name = "lbl_1_Площадь"
        Me.lbl_1_Площадь.Size = New System.Drawing.Size(172, 36)
        Me.lbl_1_Площадь.TabIndex = 3
        Me.lbl_1_Площадь.Text = "Площадь, га"
        Me.lbl_1_Площадь.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtbox_Выдел
        '
        Me.txtbox_Выдел.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtbox_Выдел.Location = New System.Drawing.Point(181, 223)
        Me.txtbox_Выдел.Name = "txtbox_Выдел"
        Me.txtbox_Выдел.Size = New System.Drawing.Size(423, 22)
        Me.txtbox_Выдел.TabIndex = 2
        Me.txtbox_Выдел.TabStop = False
        Me.txtbox_Выдел.Tag = "12"
        '
        'txtbox_НазвЛесво
        '
        Me.txtbox_НазвЛесво.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtbox_НазвЛесво.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtbox_НазвЛесво.Location = New System.Drawing.Point(181, 7)
        Me.txtbox_НазвЛесво.Name = "txtbox_НазвЛесво"
        Me.txtbox_НазвЛесво.ReadOnly = True
        Me.txtbox_НазвЛесво.Size = New System.Drawing.Size(423, 22)
        Me.txtbox_НазвЛесво.TabIndex = 2
        Me.txtbox_НазвЛесво.TabStop = False
        '
        'lbl_2_Порода
        '
        Me.lbl_2_Порода.AutoSize = True
        Me.lbl_2_Порода.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_2_Порода.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_2_Порода.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.lbl_2_Порода.Location = New System.Drawing.Point(3, 312)
        Me.lbl_2_Порода.Name = "lbl_2_Порода"
        Me.lbl_2_Порода.Size = New System.Drawing.Size(172, 36)
        Me.lbl_2_Порода.TabIndex = 3
        Me.lbl_2_Порода.Text = "Видовое название древесной породы"
        Me.lbl_2_Порода.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_2_Аттестация
        '
        Me.lbl_2_Аттестация.AutoSize = True
        Me.lbl_2_Аттестация.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_2_Аттестация.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_2_Аттестация.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.lbl_2_Аттестация.Location = New System.Drawing.Point(3, 348)
        Me.lbl_2_Аттестация.Name = "lbl_2_Аттестация"
        Me.lbl_2_Аттестация.Size = New System.Drawing.Size(172, 36)
        Me.lbl_2_Аттестация.TabIndex = 3
        Me.lbl_2_Аттестация.Text = "Наличие аттестации"
        Me.lbl_2_Аттестация.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_2_КолВо
        '
        Me.lbl_2_КолВо.AutoSize = True
        Me.lbl_2_КолВо.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_2_КолВо.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_2_КолВо.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.lbl_2_КолВо.Location = New System.Drawing.Point(3, 416)
        Me.lbl_2_КолВо.Name = "lbl_2_КолВо"
        Me.lbl_2_КолВо.Size = New System.Drawing.Size(172, 40)
        Me.lbl_2_КолВо.TabIndex = 3
        Me.lbl_2_КолВо.Text = "Количество плюсовых деревьев в выделе, шт"
        Me.lbl_2_КолВо.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmbox_Аттестация)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(178, 348)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(485, 36)
        Me.Panel1.TabIndex = 4
        '
        'cmbox_Аттестация
        '
        Me.cmbox_Аттестация.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cmbox_Аттестация.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbox_Аттестация.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmbox_Аттестация.FormattingEnabled = True
        Me.cmbox_Аттестация.Items.AddRange(New Object() {"нет", "да"})
        Me.cmbox_Аттестация.Location = New System.Drawing.Point(3, 8)
        Me.cmbox_Аттестация.Name = "cmbox_Аттестация"
        Me.cmbox_Аттестация.Size = New System.Drawing.Size(94, 22)
        Me.cmbox_Аттестация.TabIndex = 1
        Me.cmbox_Аттестация.TabStop = False
        Me.cmbox_Аттестация.Tag = "2"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.cmbox_Порода)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(178, 312)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(485, 36)
        Me.Panel3.TabIndex = 4
        '
        'cmbox_Порода
        '
        Me.cmbox_Порода.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cmbox_Порода.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbox_Порода.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmbox_Порода.FormattingEnabled = True
        Me.cmbox_Порода.Location = New System.Drawing.Point(3, 8)
        Me.cmbox_Порода.Name = "cmbox_Порода"
        Me.cmbox_Порода.Size = New System.Drawing.Size(423, 22)
        Me.cmbox_Порода.TabIndex = 1
        Me.cmbox_Порода.TabStop = False
        Me.cmbox_Порода.Tag = "2"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.txtbox_Площадь)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(178, 276)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(485, 36)
        Me.Panel4.TabIndex = 4
        '
        'txtbox_Площадь
        '
        Me.txtbox_Площадь.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtbox_Площадь.Location = New System.Drawing.Point(3, 8)
        Me.txtbox_Площадь.Name = "txtbox_Площадь"
        Me.txtbox_Площадь.Size = New System.Drawing.Size(423, 22)
        Me.txtbox_Площадь.TabIndex = 2
        Me.txtbox_Площадь.TabStop = False
        Me.txtbox_Площадь.Tag = "1"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.txtbox_Количество)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(178, 416)
        Me.Panel5.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(485, 40)
        Me.Panel5.TabIndex = 4
        '
        'txtbox_Количество
        '
        Me.txtbox_Количество.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtbox_Количество.Location = New System.Drawing.Point(3, 8)
        Me.txtbox_Количество.Name = "txtbox_Количество"
        Me.txtbox_Количество.Size = New System.Drawing.Size(423, 22)
        Me.txtbox_Количество.TabIndex = 2
        Me.txtbox_Количество.TabStop = False
        Me.txtbox_Количество.Tag = "2"
        '
        'lbl_2_Семеношение
        '
        Me.lbl_2_Семеношение.AutoSize = True
        Me.lbl_2_Семеношение.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_2_Семеношение.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_2_Семеношение.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.lbl_2_Семеношение.Location = New System.Drawing.Point(3, 384)
        Me.lbl_2_Семеношение.Name = "lbl_2_Семеношение"
        Me.lbl_2_Семеношение.Size = New System.Drawing.Size(172, 32)
        Me.lbl_2_Семеношение.TabIndex = 3
        Me.lbl_2_Семеношение.Text = "Вступление в стадию семеношения"
        Me.lbl_2_Семеношение.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel_Obj
        '
        Me.Panel_Obj.Controls.Add(Me.lbl_1_Объект)
        Me.Panel_Obj.Location = New System.Drawing.Point(0, 56)
        Me.Panel_Obj.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel_Obj.Name = "Panel_Obj"
        Me.Panel_Obj.Size = New System.Drawing.Size(178, 36)
        Me.Panel_Obj.TabIndex = 4
        '
        'lbl_1_Объект
        '
        Me.lbl_1_Объект.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_1_Объект.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_1_Объект.ForeColor = System.Drawing.Color.DarkSlateBlue
        Me.lbl_1_Объект.Location = New System.Drawing.Point(0, 0)
        Me.lbl_1_Объект.Name = "lbl_1_Объект"
        Me.lbl_1_Объект.Size = New System.Drawing.Size(178, 36)
        Me.lbl_1_Объект.TabIndex = 3
        Me.lbl_1_Объект.Text = "Объект"
        Me.lbl_1_Объект.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.cmbox_Объект)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(178, 56)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(485, 36)
        Me.Panel2.TabIndex = 4
        '
        'cmbox_Объект
        '
        Me.cmbox_Объект.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cmbox_Объект.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbox_Объект.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmbox_Объект.FormattingEnabled = True
        Me.cmbox_Объект.Location = New System.Drawing.Point(3, 8)
        Me.cmbox_Объект.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.cmbox_Объект.Name = "cmbox_Объект"
        Me.cmbox_Объект.Size = New System.Drawing.Size(423, 22)
        Me.cmbox_Объект.TabIndex = 1
        Me.cmbox_Объект.TabStop = False
        Me.cmbox_Объект.Tag = "1"
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.SystemColors.Control
        Me.Panel7.Location = New System.Drawing.Point(181, 39)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(479, 14)
        Me.Panel7.TabIndex = 5
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.SystemColors.Control
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.Location = New System.Drawing.Point(3, 39)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(172, 14)
        Me.Panel6.TabIndex = 5
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.SystemColors.Control
        Me.Panel8.Controls.Add(Me.cmbox_Семеношение)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel8.Location = New System.Drawing.Point(178, 384)
        Me.Panel8.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(485, 32)
        Me.Panel8.TabIndex = 5
        '
        'cmbox_Семеношение
        '
        Me.cmbox_Семеношение.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cmbox_Семеношение.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbox_Семеношение.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmbox_Семеношение.FormattingEnabled = True
        Me.cmbox_Семеношение.Items.AddRange(New Object() {"нет", "да"})
        Me.cmbox_Семеношение.Location = New System.Drawing.Point(3, 6)
        Me.cmbox_Семеношение.Name = "cmbox_Семеношение"
        Me.cmbox_Семеношение.Size = New System.Drawing.Size(94, 22)
        Me.cmbox_Семеношение.TabIndex = 1
        Me.cmbox_Семеношение.TabStop = False
        Me.cmbox_Семеношение.Tag = "2"
        '
        'btn_Exit
        '
        Me.btn_Exit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Exit.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btn_Exit.ForeColor = System.Drawing.Color.Brown
        Me.btn_Exit.Location = New System.Drawing.Point(3, 5)
        Me.btn_Exit.Name = "btn_Exit"
        Me.btn_Exit.Size = New System.Drawing.Size(128, 37)
        Me.btn_Exit.TabIndex = 0
        Me.btn_Exit.Text = "Выход"
        Me.btn_Exit.UseVisualStyleBackColor = True
        '
        'btn_Save
        '
        Me.btn_Save.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Save.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btn_Save.ForeColor = System.Drawing.Color.Brown
        Me.btn_Save.Location = New System.Drawing.Point(3, 463)
        Me.btn_Save.Name = "btn_Save"
        Me.btn_Save.Size = New System.Drawing.Size(128, 40)
        Me.btn_Save.TabIndex = 0
        Me.btn_Save.Text = "Сохранить"
        Me.btn_Save.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel_AllFileds, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 2, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(851, 552)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'Panel_AllFileds
        '
        Me.Panel_AllFileds.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_AllFileds.Controls.Add(Me.Tbl_Panel_Main)
        Me.Panel_AllFileds.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_AllFileds.Location = New System.Drawing.Point(23, 23)
        Me.Panel_AllFileds.Name = "Panel_AllFileds"
        Me.Panel_AllFileds.Size = New System.Drawing.Size(665, 506)
        Me.Panel_AllFileds.TabIndex = 2
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.btn_Exit, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btn_Save, 0, 4)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(694, 23)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 5
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(134, 506)
        Me.TableLayoutPanel2.TabIndex = 3
        '
        'frmAdd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(851, 552)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAdd"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Добавить"
        Me.Tbl_Panel_Main.ResumeLayout(False)
        Me.Tbl_Panel_Main.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel_Obj.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel_AllFileds.ResumeLayout(False)
        Me.Panel_AllFileds.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Tbl_Panel_Main As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btn_Exit As System.Windows.Forms.Button
    Friend WithEvents btn_Save As System.Windows.Forms.Button
    Friend WithEvents cmbox_Объект As System.Windows.Forms.ComboBox
    Friend WithEvents cmbox_УчЛесво As System.Windows.Forms.ComboBox
    Friend WithEvents txtbox_Урочище As System.Windows.Forms.TextBox
    Friend WithEvents txtbox_Квартал As System.Windows.Forms.TextBox
    Friend WithEvents lbl_0_Les As System.Windows.Forms.Label
    Friend WithEvents lbl_1_Объект As System.Windows.Forms.Label
    Friend WithEvents lbl_0_УчЛесво As System.Windows.Forms.Label
    Friend WithEvents lbl_0_Урочище As System.Windows.Forms.Label
    Friend WithEvents lbl_0_Квартал As System.Windows.Forms.Label
    Friend WithEvents lbl_0_Выдел As System.Windows.Forms.Label
    Friend WithEvents lbl_1_Площадь As System.Windows.Forms.Label
    Friend WithEvents txtbox_Выдел As System.Windows.Forms.TextBox
    Friend WithEvents txtbox_Площадь As System.Windows.Forms.TextBox
    Friend WithEvents txtbox_НазвЛесво As System.Windows.Forms.TextBox
    Friend WithEvents lbl_2_Порода As System.Windows.Forms.Label
    Friend WithEvents cmbox_Порода As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_2_Аттестация As System.Windows.Forms.Label
    Friend WithEvents lbl_2_Семеношение As System.Windows.Forms.Label
    Friend WithEvents cmbox_Аттестация As System.Windows.Forms.ComboBox
    Friend WithEvents cmbox_Семеношение As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_2_КолВо As System.Windows.Forms.Label
    Friend WithEvents txtbox_Количество As System.Windows.Forms.TextBox
    Friend WithEvents Panel_Obj As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel_AllFileds As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
End Class
