''' <summary>
''' Holds settings that the whole program shares, all driven by the register number read from the
''' application config under the key номерГЛР. Titles, template file names and the template database
''' path are computed from that number. A "_ООПТ" suffix selects the variant database and its codes,
''' while titles and templates use the number without the suffix. ds and cn are one shared DataSet
''' and one shared OLE DB connection, and the log paths are built from the startup folder.
''' </summary>
Module mdlПараметры

    ''' <summary>Номер формы RALROLIA из параметра номерГЛР файла 0RALROLIADORRERA24.exe.config (4, 8, 9, 14, 15, 16, 9_ООПТ ...).</summary>
    Public номерГЛР As String = Configuration.ConfigurationManager.AppSettings("номерГЛР")
    Public ReadOnly Property номерГЛР_безООПТ As String
        Get
            ' Only the "_ООПТ" suffix is removed, so "16_ООПТ" gives "16" and "16" stays "16".
            Return номерГЛР.Replace("_ООПТ", "")
        End Get
    End Property

    ''' <summary>
    ''' {0} is a composite-format placeholder for the database file path.
    ''' </summary>
    Public strConnBD As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0}"
    ''' <summary>До m_СоздатьБДПоНомеруГЛР - шаблон БД_XXX_RALROLIA_1.0[_ООПТ].mdb, после - база по номеру RALROLIA.</summary>
    Public strBD As String = Application.StartupPath & "\БД_XXX_RALROLIA_1.0" & IIf(номерГЛР.Contains("ООПТ"), "_ООПТ", "") & ".mdb"
    Public ds As New DataSet
    Public cn As New OleDb.OleDbConnection

    Public КодСубъекта As String = ""
    Public КодЛесничества As String = ""
    Public КодБД As String = ""
    Public accVersionCur As String = ""

    ''' <summary>
    ''' Keys are plain register numbers only, so a lookup has to use номерГЛР_безООПТ; a "_ООПТ"
    ''' number finds no key here.
    ''' </summary>
    Public dict_Заголовок As New Dictionary(Of String, String) From {{"4", "Сведения о лесоустройстве"},
                                                                    {"8", "Сведения о расчётной лесосеке и её использовании"},
                                                                    {"9", "Сведения о видах использования лесов"},
                                                                    {"14", "Сведения об объектах лесного семеноводства"},
                                                                    {"15", "Сведения о мероприятиях по охране, защите и воспроизводству лесов"},
                                                                    {"16", "Сведения о мероприятиях по лесовосстановлению и уходу за лесами"}}
    ''' <summary>
    ''' Keys include the "_ООПТ" variants, so this map takes the full номерГЛР: "9" gives "91" and
    ''' "9_ООПТ" gives "92".
    ''' </summary>
    Public dict_CodesBD As New Dictionary(Of String, String) From {{"4", "41"}, {"8", "81"}, {"9", "91"}, {"14", "141"}, {"15", "151"}, {"16", "161"},
                                                                  {"9_ООПТ", "92"}, {"15_ООПТ", "152"}, {"16_ООПТ", "162"}}
    ''' <summary>Версия базы по номеру RALROLIA. Базы формы 9 версий 1.0 и 1.1 - прежнего порядка столбцов (см. ИмпортБД).</summary>
    Public dict_Version As New Dictionary(Of String, String) From {{"4", "1.0"}, {"8", "1.0"}, {"9", "1.2"}, {"14", "1.0"}, {"15", "1.0"}, {"16", "1.0"},
                                                                  {"9_ООПТ", "1.2"}, {"15_ООПТ", "1.0"}, {"16_ООПТ", "1.0"}}
    ''' <summary>Таблицы, очищаемые ОчиститьВход; таблицы данных добавляет frmMain при загрузке.</summary>
    Public listTables As New List(Of String) From {"Вход", "ПериодОтчета"}
    Public nameFolders() As String = {"АрхивыДляПересылки", "Загрузка", "Шаблоны"}
    Public fileProtocol As String = Application.StartupPath & "\ПротоколЗагрузки.txt"
    ''' <summary>
    ''' frmContracts' FormClosing opens this file when errors remain, and shows a message instead if
    ''' the file is absent.
    ''' </summary>
    Public fileErrors As String = Application.StartupPath & "\ПротоколОшибок.txt"

    Public ReadOnly Property appProject As String
        Get
            Return "АРМ " & номерГЛР & " RALROLIA"
        End Get
    End Property
    Public appInfoTech As String = "© ФГБУ «Brinevik», 2016 (версия 1.0)"
    Public strПриказ As String = "для ввода, проверки и сводки отчётности"
    Public ReadOnly Property strНазваниеПр As String
        Get
            Return "Приложение RALROLIA " & номерГЛР
        End Get
    End Property
    Public ReadOnly Property strПояснениеКЗаголовку As String
        Get
            Return "для формирования сведений по форме RALROLIA " & номерГЛР_безООПТ
        End Get
    End Property
    ''' <summary>
    ''' For "15_ООПТ" this gives "15-RALROLIA_суб.xls", so the variant shares the plain register's
    ''' template.
    ''' </summary>
    Public ReadOnly Property Shablon_GLR_sub As String
        Get
            Return номерГЛР_безООПТ & "-RALROLIA_суб.xls"
        End Get
    End Property
    Public ReadOnly Property Shablon_GLR_lesn As String
        Get
            Return номерГЛР_безООПТ & "-RALROLIA_лесничество.xls"
        End Get
    End Property

End Module
