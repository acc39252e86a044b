' Helpers for an OLE DB and ADO database and late-bound Excel worksheets: reading one value from a
' query, copying a query result into a sheet, bolding, gridding and numbering ranges, and building
' the dated output folder tree. The database helpers open the shared connection string per call
' and close it before returning, including on error. Folder creation is layered:
' L_СозданиеПодпапки first calls L_СозданиеПапки so the dated parent folder exists. Worksheet
' helpers take an Excel sheet as Object, so every member call is resolved at run time.
Imports System.IO

Module L_program

    'Объявления переменных
    Public mySQL As String
    Public myCommand As New System.Data.OleDb.OleDbCommand

    'Объявление переменной подключения и читателя данных
    Public rdr As OleDb.OleDbDataReader

    'Получение данных из таблицы БД
    Public Function Get_Column(ByVal kol As Integer) As String

        ' Preset so that no rows, or an exception caught below, yields an empty string.
        Get_Column = ""

        Try

            ' These locals shadow the module-level myCommand and rdr, so this function leaves
            ' those public fields untouched.
            Dim myCommand As OleDb.OleDbCommand
            Dim rdr As OleDb.OleDbDataReader

            Dim querySql As String = ""


            cn.ConnectionString = strConnBD
            cn.Open()


            'Инициализация команды
            myCommand = New OleDb.OleDbCommand(querySql, cn)
            'Выполнение запроса
            rdr = myCommand.ExecuteReader
            ' Each row overwrites the result, so the value from the last row read is returned; kol
            ' is a zero-based column ordinal.
            Do While rdr.Read
                Get_Column = rdr(kol)
            Loop

            cn.Close()

            Return Get_Column

        Catch ex As Exception
            ' The shared connection is closed here too, so the next call can reopen it.
            cn.Close()
            MsgBox(ex.Message)


        End Try


    End Function

    'Процедура быстрого назначения стиля ячейки листу Excel
    Public Sub СтрокаЖирно(ByVal myWS As Object, ByVal myRow As Integer, _
                       ByVal myStr1 As Integer, ByVal myStr2 As Integer)

        With myWS

            ' Bolds the cells of row myRow from column myStr1 through column myStr2.
            .range(.cells(myRow, myStr1), _
                    .cells(myRow, myStr2)).Font.Bold = True

        End With

    End Sub

    'Процедура быстрого назначения стиля ячейки листу Excel
    Public Sub Сетка(ByVal myWS As Object, ByVal myRow1 As Integer, _
                      ByVal myStr1 As Integer, ByVal myRow2 As Integer, _
                      ByVal myStr2 As Integer)


        ' Any failure here, such as a bad sheet or range, is swallowed without a message.
        Try

            With myWS
                ' The sheet is activated first because selecting a range on a sheet that is not
                ' active fails in Excel.
                .select()

                .Range(.Cells(myRow1, myStr1), _
                        .Cells(myRow2, myStr2)).Select()

                'верхняя граница
                With .Range(.Cells(myRow1, myStr1), _
                        .Cells(myRow2, myStr2))


                    ' Each of the six blocks gives one border index of the same range identical
                    ' settings: continuous line style, automatic colour index, weight 2.
                    With .Borders(7) 'верхняя граница
                        .LineStyle = 1
                        .ColorIndex = 0
                        .Weight = 2
                    End With

                End With
                'левая
                With .Range(.Cells(myRow1, myStr1), _
                    .Cells(myRow2, myStr2))
                    With .Borders(8)
                        .LineStyle = 1
                        .ColorIndex = 0
                        .Weight = 2
                    End With
                End With
                'правая
                With .Range(.Cells(myRow1, myStr1), _
                        .Cells(myRow2, myStr2))
                    With .Borders(9)
                        .LineStyle = 1
                        .ColorIndex = 0
                        .Weight = 2
                    End With
                End With

                'нижняя
                With .Range(.Cells(myRow1, myStr1), _
                        .Cells(myRow2, myStr2))
                    With .Borders(10)
                        .LineStyle = 1
                        .ColorIndex = 0
                        .Weight = 2
                    End With
                End With

                'по горизонтали
                With .Range(.Cells(myRow1, myStr1), _
                        .Cells(myRow2, myStr2))
                    With .Borders(11)
                        .LineStyle = 1
                        .ColorIndex = 0
                        .Weight = 2
                    End With
                End With
                'по вертикали
                With .Range(.Cells(myRow1, myStr1), _
                        .Cells(myRow2, myStr2))
                    With .Borders(12)
                        .LineStyle = 1
                        .ColorIndex = 0
                        .Weight = 2
                    End With
                End With

                ' Leaves the selection on the range's top-left cell instead of the whole gridded
                ' block.
                .Cells(myRow1, myStr1).select()

            End With

        Catch wsbe As Exception

        End Try


    End Sub

    'Получение имени компьтера
    Public Function ComputerName() As String
        ' Late-bound COM object from Windows Script Host; no error handling, so a failure
        ' propagates to the caller.
        Dim NetworkObject = CreateObject("WScript.Network")

        ComputerName = NetworkObject.ComputerName

    End Function

    'Получение имени пользователя
    Public Function UserName() As String
        Dim NetworkObject = CreateObject("WScript.Network")

        UserName = NetworkObject.UserName

    End Function

    'Процедура вывода в Excel
    Public Function CFRXLOut(ByVal myWS As Object, ByVal sql As String, _
                             ByVal myRow As Integer, ByVal myCol As Integer)

        ' Stays True when sql is empty, so an empty query counts as success with nothing written.
        CFRXLOut = True

        Dim MyConn As New ADODB.Connection
        Dim MyRS As ADODB.Recordset


        Try

            If Not sql = "" Then
                MyConn.ConnectionString = _
                    String.Format(strConnBD, strBD)
                MyConn.Open()

                'Выполним запрос и сохраним данные в MyRS
                MyRS = New ADODB.Recordset
                MyRS.Open(sql, MyConn)

                ' ADO can report -1 for RecordCount on a forward-only cursor; that value is not 0,
                ' so the copy still runs.
                If Not MyRS.RecordCount = 0 Then
                    'скопируем данные из набора MyRS в Лист
                    myWS.Cells(myRow, myCol).CopyFromRecordset(MyRS)
                End If

                MyRS.Close()
                MyConn.Close()

            End If

        Catch ex As Exception

            CFRXLOut = False
            ' On failure an open recordset and connection are closed (closing one that never opened
            ' would raise again) and the function returns False after showing the message.
            If MyRS IsNot Nothing AndAlso MyRS.State <> 0 Then MyRS.Close()
            If MyConn.State <> 0 Then MyConn.Close()

            MsgBox(ex.Message)

        End Try

    End Function

    'Сквозная нумерация строк
    Public Sub Нумерация(ByVal myWS As Object, ByVal myRow As Integer, ByVal myCol As Integer)

        Dim p As Integer

        p = 0
        ' Walks down from myRow while the cell one column to the right holds a value, so numbering
        ' stops at the first empty neighbour.
        Do While myWS.cells(myRow + p, myCol + 1).value IsNot Nothing

            ' Every row gets the same R1C1-style formula text, whose relative reference points at
            ' the cell to its right.
            myWS.cells(myRow + p, myCol).value = _
            "=ROW(RC[1])-13"

            p = p + 1
        Loop


    End Sub

    'Прочистка кавычек из строки подключения
    Public Function Кавычки(ByVal myText As String)

        ' The array is one longer than the text so positions 1 through Len line up with Mid's
        ' one-based indexing; slot 0 stays unused.
        Dim text(Len(myText)) As String
        Dim myTextOut As String
        Dim p As Long

        For p = 1 To Len(myText)
            text(p) = Mid(myText, p, 1)
        Next p

        myTextOut = ""

        For p = 1 To Len(myText)
            ' Drops double quotes and periods; for example a.b"c becomes abc, and an empty input
            ' returns an empty string.
            If Not text(p) = Chr(34) And _
                Not text(p) = "." Then
                myTextOut = _
                    myTextOut & text(p)
            End If
        Next p

        Return myTextOut

    End Function

    'Создание папки
    Public Sub L_СозданиеПапки()

        'Задаем текущую дату

        Dim pathProject As String
        Dim pathNameFolder As String
        Dim nameFolder As String
        Dim h As Integer

        'Сгенерируем имя папки
        pathProject = System.IO.Directory.GetCurrentDirectory()

        ' Dir returns an empty string when no such directory exists, which triggers creating the
        ' root output folder.
        If Dir(pathProject & "\Выходные_документы", _
                FileAttribute.Directory) = "" Then
            MkDir(pathProject & "\Выходные_документы")
        End If

        ' Parts are not zero-padded, so month 3 and day 7 end in _3_7.
        nameFolder = Year(Now) & "_" & Month(Now) & "_" & Microsoft.VisualBasic.DateAndTime.Day(Now)

        'Проверяем наличие папки
        pathNameFolder = Dir(pathProject & "\Выходные_документы\" & _
                            nameFolder, FileAttribute.Directory)

        If Len(pathNameFolder) <> 0 Then

            Select Case h

                Case 6
                    h = 0
                Case 7
                    MsgBox("Операция прервана пользователем.")
                    Exit Sub

            End Select


        Else
            'Создаем подпапку
            MkDir(pathProject & "\Выходные_документы\" & nameFolder)

        End If


    End Sub

    'Создание подпапки
    Public Sub L_СозданиеПодпапки(ByVal nameFolder As String)


        ' Ensures the dated parent folder exists before the subfolder is made inside it.
        L_СозданиеПапки()

        Dim pathFolder As String
        Dim pathNameFolder As String

        ' Rebuilds the same dated path as L_СозданиеПапки from the current time.
        pathFolder = System.IO.Directory.GetCurrentDirectory() _
                    & "\Выходные_документы\" & Year(Now) & "_" & Month(Now) & _
                        "_" & Microsoft.VisualBasic.DateAndTime.Day(Now)

        'Проверяем наличее подпапки
        pathNameFolder = Dir(pathFolder & "\" & nameFolder, FileAttribute.Directory)
        ' An existing subfolder is left as is, so repeated calls do not fail.
        If Len(pathNameFolder) <> 0 Then
            Exit Sub
        End If

        'Создаем подпапку
        MkDir(pathFolder & "\" & nameFolder)

    End Sub

    'Закрываем приложение Excel, если оно открыто
    Public Sub KillKillEXCEL()

        Dim MyProcess() As Process
        ' The name has no .exe suffix; every matching process is ended, including workbooks the
        ' user opened, and none found means nothing happens.
        MyProcess = Process.GetProcessesByName("Excel")
        For Each proc As Process In MyProcess
            proc.Kill()
        Next

    End Sub


End Module
