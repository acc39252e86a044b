' Stand-in for Microsoft Excel and its interop types on builds that are not on Windows: only the members that the
' report files call, late bound. Excel is a host program and is not rebuilt here: the stand-in keeps real .xls
' workbooks (HSSF) through NPOI. A template is opened, cells are written, SaveAs writes a real .xls.
Imports SS = NPOI.SS.UserModel

Namespace Global.Microsoft.Office.Interop.Excel

    ''' <summary>Приложение: открытые книги; активная - открытая последней.</summary>
    <System.Runtime.InteropServices.ProgId("Excel.Application")>
    Public Class Application
        Friend ReadOnly Открытые As New List(Of Workbook)

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return New Workbooks(Me)
            End Get
        End Property

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return Открытые.LastOrDefault()
            End Get
        End Property

        Public Sub Quit()
            Открытые.Clear()
        End Sub
    End Class

    Public Class Workbooks
        Private ReadOnly Приложение As Application

        Friend Sub New(ByVal приложение As Application)
            Me.Приложение = приложение
        End Sub

        Public Function Open(ByVal Filename As String) As Workbook
            Dim книга As New Workbook(Приложение)
            Using поток As New System.IO.FileStream(Filename, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)
                книга.Книга = New NPOI.HSSF.UserModel.HSSFWorkbook(поток)
            End Using
            Приложение.Открытые.Add(книга)
            Return книга
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly Приложение As Application
        Friend Книга As NPOI.HSSF.UserModel.HSSFWorkbook

        Friend Sub New(ByVal приложение As Application)
            Me.Приложение = приложение
        End Sub

        ''' <summary>Лист по имени или по номеру с 1.</summary>
        Public ReadOnly Property Sheets(ByVal Index As Object) As Worksheet
            Get
                Dim лист As SS.ISheet = If(TypeOf Index Is String, Книга.GetSheet(Index), Книга.GetSheetAt(CInt(Index) - 1))
                If лист Is Nothing Then Throw New IndexOutOfRangeException("Нет листа " & Index.ToString)
                Return New Worksheet(Me, лист)
            End Get
        End Property

        Public Sub SaveAs(ByVal Filename As String)
            Using поток As New System.IO.FileStream(Filename, System.IO.FileMode.Create)
                Книга.Write(поток, True)
            End Using
        End Sub

        ''' <summary>
        ''' SaveChanges is ignored and nothing is written. In Excel, Close with SaveChanges True
        ''' saves the workbook; here only SaveAs writes a file.
        ''' </summary>
        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
            Приложение.Открытые.Remove(Me)
        End Sub
    End Class

    Public Class Worksheet
        Friend ReadOnly Книга As Workbook
        Friend ReadOnly Лист As SS.ISheet

        Friend Sub New(ByVal книга As Workbook, ByVal лист As SS.ISheet)
            Me.Книга = книга
            Me.Лист = лист
        End Sub

        Public Sub [Select]()
            Книга.Книга.SetActiveSheet(Книга.Книга.GetSheetIndex(Лист))
        End Sub

        ''' <summary>Ячейка по номерам строки и столбца с 1.</summary>
        Public ReadOnly Property Cells(ByVal RowIndex As Object, ByVal ColumnIndex As Object) As Range
            Get
                Return New Range(Me, RowIndex - 1, ColumnIndex - 1, RowIndex - 1, ColumnIndex - 1)
            End Get
        End Property

        ''' <summary>Прямоугольник между двумя ячейками.</summary>
        Public ReadOnly Property Range(ByVal Cell1 As Range, ByVal Cell2 As Range) As Range
            Get
                Return New Range(Me, Math.Min(Cell1.Строка1, Cell2.Строка1), Math.Min(Cell1.Столбец1, Cell2.Столбец1),
                                 Math.Max(Cell1.Строка2, Cell2.Строка2), Math.Max(Cell1.Столбец2, Cell2.Столбец2))
            End Get
        End Property

        Friend Function Ячейка(ByVal строка As Integer, ByVal столбец As Integer) As SS.ICell
            Dim ряд As SS.IRow = If(Лист.GetRow(строка), Лист.CreateRow(строка))
            Return If(ряд.GetCell(столбец), ряд.CreateCell(столбец))
        End Function
    End Class

    ''' <summary>Прямоугольник ячеек листа; строки и столбцы с 0.</summary>
    Public Class Range
        Friend ReadOnly Лист As Worksheet
        Friend ReadOnly Строка1, Столбец1, Строка2, Столбец2 As Integer

        Friend Sub New(ByVal лист As Worksheet, ByVal строка1 As Integer, ByVal столбец1 As Integer, ByVal строка2 As Integer, ByVal столбец2 As Integer)
            Me.Лист = лист
            Me.Строка1 = строка1 : Me.Столбец1 = столбец1 : Me.Строка2 = строка2 : Me.Столбец2 = столбец2
        End Sub

        Friend Iterator Function Ячейки() As IEnumerable(Of SS.ICell)
            For строка = Строка1 To Строка2
                For столбец = Столбец1 To Столбец2
                    Yield Лист.Ячейка(строка, столбец)
                Next
            Next
        End Function

        Public Property Value As Object
            Get
                ' Only the top-left cell is read, and a formula cell gives Nothing. Excel returns
                ' a two-dimensional array for a multi-cell range and the computed result for a
                ' formula.
                Dim ячейка = Лист.Лист.GetRow(Строка1)?.GetCell(Столбец1)
                If ячейка Is Nothing Then Return Nothing
                Select Case ячейка.CellType
                    Case SS.CellType.Numeric : Return If(SS.DateUtil.IsCellDateFormatted(ячейка), CObj(ячейка.DateCellValue), ячейка.NumericCellValue)
                    Case SS.CellType.String : Return ячейка.StringCellValue
                    Case SS.CellType.Boolean : Return ячейка.BooleanCellValue
                    Case Else : Return Nothing
                End Select
            End Get
            Set(ByVal значение As Object)
                For Each ячейка In Ячейки()
                    Записать(ячейка, значение)
                Next
            End Set
        End Property

        Friend Shared Sub Записать(ByVal ячейка As SS.ICell, ByVal значение As Object)
            ' A string is always stored as text, even one starting with "=", which Excel would
            ' enter as a formula.
            If значение Is Nothing OrElse IsDBNull(значение) Then
                ячейка.SetBlank()
            ElseIf TypeOf значение Is String Then
                ячейка.SetCellValue(CStr(значение))
            ElseIf TypeOf значение Is Boolean Then
                ячейка.SetCellValue(CBool(значение))
            ElseIf TypeOf значение Is Date Then
                ячейка.SetCellValue(CDate(значение))
                NPOI.SS.Util.CellUtil.SetCellStyleProperty(ячейка, NPOI.SS.Util.CellUtil.DATA_FORMAT, SS.BuiltinFormats.GetBuiltinFormat("m/d/yy"))
            Else
                ячейка.SetCellValue(CDbl(значение))
            End If
        End Sub

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        ''' <summary>Excel: -4108 по центру, -4131 влево, -4152 вправо.</summary>
        Public WriteOnly Property HorizontalAlignment As Object
            Set(ByVal значение As Object)
                Dim выравнивание As SS.HorizontalAlignment
                ' Only these three constants are mapped, and any other value gives General. Excel
                ' also applies its other alignment constants, such as justify.
                Select Case CInt(значение)
                    Case -4108 : выравнивание = SS.HorizontalAlignment.Center
                    Case -4131 : выравнивание = SS.HorizontalAlignment.Left
                    Case -4152 : выравнивание = SS.HorizontalAlignment.Right
                    Case Else : выравнивание = SS.HorizontalAlignment.General
                End Select
                For Each ячейка In Ячейки()
                    NPOI.SS.Util.CellUtil.SetAlignment(ячейка, выравнивание)
                Next
            End Set
        End Property

        ''' <summary>Строки прямоугольника целиком (столбцы .xls: 0-255).</summary>
        Public ReadOnly Property EntireRow As Range
            Get
                Return New Range(Лист, Строка1, 0, Строка2, 255)
            End Get
        End Property

        ''' <summary>Вставляет строки на место прямоугольника, сдвигая ниже; формат новых строк - от строки выше
        ''' (CopyOrigin 0, как в Excel по умолчанию) или ниже (1).</summary>
        Public Sub Insert(Optional ByVal Shift As Object = Nothing, Optional ByVal CopyOrigin As Object = Nothing)
            Dim таблица = Лист.Лист
            ' Shift is ignored, and whole rows always move down from Строка1, even for a range
            ' narrower than a row. For such a range Excel shifts only the range's own cells.
            If Строка1 <= таблица.LastRowNum Then таблица.ShiftRows(Строка1, таблица.LastRowNum, Строка2 - Строка1 + 1, True, False)
            Dim образец = таблица.GetRow(If(CopyOrigin = 1, Строка2 + 1, Строка1 - 1))
            If образец Is Nothing Then Exit Sub
            For строка = Строка1 To Строка2
                Dim ряд = таблица.CreateRow(строка)
                ряд.Height = образец.Height
                For Each ячейка In образец.Cells
                    ряд.CreateCell(ячейка.ColumnIndex).CellStyle = ячейка.CellStyle
                Next
            Next
        End Sub

        Public Sub [Select]()
            Лист.Select()
            Лист.Лист.ActiveCell = New NPOI.SS.Util.CellAddress(Строка1, Столбец1)
        End Sub

        ''' <summary>Пишет строки набора вниз и вправо от верхней левой ячейки, без заголовков; возвращает число строк.</summary>
        Public Function CopyFromRecordset(ByVal Data As ADODB.Recordset) As Integer
            For i = 0 To Data.Rows.Rows.Count - 1
                For j = 0 To Data.Rows.Columns.Count - 1
                    Записать(Лист.Ячейка(Строка1 + i, Столбец1 + j), Data.Rows.Rows(i)(j))
                Next
            Next
            Return Data.Rows.Rows.Count
        End Function
    End Class

    Public Class Font
        Private ReadOnly Ячейки As Range

        Friend Sub New(ByVal ячейки As Range)
            Me.Ячейки = ячейки
        End Sub

        Public Property Bold As Boolean
            Get
                ' Only the first cell's font is read. Excel returns Null when the cells of the
                ' range differ.
                Return Ячейки.Ячейки().First().CellStyle.GetFont(Ячейки.Лист.Книга.Книга).IsBold
            End Get
            Set(ByVal значение As Boolean)
                Dim книга = Ячейки.Лист.Книга.Книга
                For Each ячейка In Ячейки.Ячейки()
                    Dim был = ячейка.CellStyle.GetFont(книга)
                    Dim шрифт = книга.FindFont(значение, был.Color, CShort(был.FontHeight), был.FontName, был.IsItalic, был.IsStrikeout, был.TypeOffset, был.Underline)
                    If шрифт Is Nothing Then
                        шрифт = книга.CreateFont()
                        шрифт.CloneStyleFrom(был)
                        шрифт.IsBold = значение
                    End If
                    NPOI.SS.Util.CellUtil.SetFont(ячейка, шрифт)
                Next
            End Set
        End Property
    End Class

End Namespace
