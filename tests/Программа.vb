<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Запускает программу, как её старт: номер RALROLIA из параметров, база по номеру из шаблона, главное окно.</summary>
Module Программа

    ''' <summary>
    ''' Папка программы, Application.StartupPath: под dotnet test это папка testhost, а не папка тестов, поэтому шаблоны баз и
    ''' Шаблоны из папки тестов переносятся туда, как лежат они рядом с программой.
    ''' </summary>
    Public ReadOnly Property Папка As String
        Get
            Return Application.StartupPath
        End Get
    End Property

    Private Sub ПеренестиДанныеПрограммы()
        Dim тесты As String = AppDomain.CurrentDomain.BaseDirectory
        If Path.GetFullPath(тесты).TrimEnd("/"c) = Path.GetFullPath(Папка).TrimEnd("/"c) Then Exit Sub
        For Each файл In Directory.GetFiles(тесты, "БД_XXX_RALROLIA_*.mdb")
            File.Copy(файл, Path.Combine(Папка, Path.GetFileName(файл)), True)
        Next
        Directory.CreateDirectory(Path.Combine(Папка, "Шаблоны"))
        For Each файл In Directory.GetFiles(Path.Combine(тесты, "Шаблоны"))
            File.Copy(файл, Path.Combine(Папка, "Шаблоны", Path.GetFileName(файл)), True)
        Next
    End Sub

    ''' <summary>Первый запуск с номером RALROLIA: база по номеру делается заново из шаблона.</summary>
    Function Запустить(ByVal номер As String) As frmMain
        Стартовать(номер)
        Return Перезапустить()
    End Function

    ''' <summary>Старт программы (её OnCreateMainForm) с номером RALROLIA от шаблона базы, без показа главного окна.</summary>
    Sub Стартовать(ByVal номер As String)
        ПеренестиДанныеПрограммы()
        номерГЛР = номер
        strBD = Папка & "\БД_XXX_RALROLIA_1.0" & IIf(номер.Contains("ООПТ"), "_ООПТ", "") & ".mdb"
        For Each старая In Directory.GetFiles(Папка, "БД_" & номерГЛР_безООПТ & "_RALROLIA_*.mdb")
            File.Delete(старая)
        Next
        Dim старт As New Старт()
    End Sub

    Private Class Старт
        Inherits Global._0_RALROLIA_DORRERA_24.My.MyApplication
        Sub New()
            OnCreateMainForm()
        End Sub
    End Class

    ''' <summary>Новый запуск на той же базе: главное окно открывается заново.</summary>
    Function Перезапустить() As frmMain
        ds = New DataSet
        listTables = New List(Of String) From {"Вход", "ПериодОтчета"}
        Dim окно As frmMain = Global._0_RALROLIA_DORRERA_24.My.MyProject.Forms.frmMain
        окно.Show()
        Application.DoEvents()
        Return окно
    End Function

    ''' <summary>Блокнот пользователя с другим текстом: процесс с именем notepad (копия sleep на минуту).</summary>
    Function ЧужойБлокнот() As Diagnostics.Process
        Dim блокнот = Path.Combine(Path.GetTempPath(), "notepad")
        File.Copy("/bin/sleep", блокнот, True)
        Return Diagnostics.Process.Start(блокнот, "60")
    End Function

    ''' <summary>Выполняет запрос SQLite к базе программы и возвращает первое значение.</summary>
    Function Значение(ByVal sql As String) As Object
        Using con As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & strBD.Replace("\", "/"))
            con.Open()
            Return New Mono.Data.Sqlite.SqliteCommand(sql, con).ExecuteScalar()
        End Using
    End Function

End Module
