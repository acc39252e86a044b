Partial Class frmContracts
    Inherits System.Windows.Forms.Form

    Friend WithEvents TableLayoutPanel_0_Главная As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel_0 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel_0 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbl_Лесничество As System.Windows.Forms.Label
    ''' <summary>
    ''' Public, unlike most controls here. m_Фильтры compares its SelectedValue with the "*" marker
    ''' and builds the КодЛесничества condition from column 1 of the selected item. Modes 1 and 3
    ''' reset it to index 0.
    ''' </summary>
    Public WithEvents cmbox_Лесничество As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' ИменКолонок sets this grid's column captions by position. Its DataError handler writes
    ''' corrected values back into the Данные row that stands behind each grid row.
    ''' </summary>
    Friend WithEvents dtGrid As System.Windows.Forms.DataGridView

    Friend WithEvents Panel_2_ИнфоОСтроках As System.Windows.Forms.Panel
    Friend WithEvents btn_Close As System.Windows.Forms.Button
    Friend WithEvents bdNavigator As System.Windows.Forms.BindingNavigator
    Friend WithEvents BindingNavigatorCountItem As System.Windows.Forms.ToolStripLabel
    Friend WithEvents BindingNavigatorMoveFirstItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMovePreviousItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorPositionItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents BindingNavigatorSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorMoveNextItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveLastItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lbl_Explation As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Panel_5_ФильтрПрекр As System.Windows.Forms.Panel
    Friend WithEvents TblLayot_List As System.Windows.Forms.TableLayoutPanel

    ''' <summary>
    ''' This is a toolbar item, not a form button. Its Click handler clears every filter with
    ''' m_Фильтры(3) and sets every entry of dict_cmbIndCur to 0.
    ''' </summary>
    Friend WithEvents btn_СброситьФильтры As System.Windows.Forms.ToolStripButton
    Friend WithEvents TableLayoutPanel_9 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel_9 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Filters КодВидПраваПользования using column 0 of the selected item. It is the combo that
    ''' m_Фильтры modes 2 and 3 reset only when номерГЛР_безООПТ is "9". btn_Break_Pol calls mode 2,
    ''' so in other registers it resets a different combo.
    ''' </summary>
    Public WithEvents cmbox_ПравоПользования As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_Break_Pol As System.Windows.Forms.Button
    Friend WithEvents Panel_15 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel_15 As System.Windows.Forms.TableLayoutPanel
    ''' <summary>
    ''' Each Вкладки combo adds its condition whenever it holds items and its value is not "0",
    ''' whatever the register. Both this combo and cmbox_Вкладки_16 filter the Вкладки column with
    ''' column 1 of their selected item.
    ''' </summary>
    Public WithEvents cmbox_Вкладки_15 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lbl_Lesn As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TableLayoutPanel_16 As System.Windows.Forms.TableLayoutPanel
    Public WithEvents cmbox_Вкладки_16 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel_16 As System.Windows.Forms.Panel
    Friend WithEvents Panel_8 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel_8 As System.Windows.Forms.TableLayoutPanel
    ''' <summary>
    ''' Filters КодКЛ using column 0 of the selected item, not column 1 as the Вкладки_15 and
    ''' Вкладки_16 combos do. cmbox_Вкладки_14 likewise uses column 0, for PRT.
    ''' </summary>
    Public WithEvents cmbox_Вкладки_8 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel_14 As System.Windows.Forms.TableLayoutPanel
    Public WithEvents cmbox_Вкладки_14 As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btn_Добавить As System.Windows.Forms.Button
    Friend WithEvents btn_Редактировать As System.Windows.Forms.Button
    Friend WithEvents btn_УдалитьЗапись As System.Windows.Forms.Button

    ''' <summary>
    ''' Reads and writes modeForm_ directly, with no check on the value.
    ''' </summary>
    Public Property modeForm As Integer
        Get
            Return modeForm_
        End Get
        Set(value As Integer)
            modeForm_ = value
        End Set
    End Property
End Class
