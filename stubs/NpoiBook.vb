' Stand-in, not the commercial Excel library: the work its two creators share, done by NPOI.
' Pos and Cell address the current sheet (SheetNo); colours are TColor, the creator's own kind.
Imports System.Collections.Generic
Imports System.IO
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util

''' <summary>
''' Reads and writes an NPOI workbook loaded from a path: OpenBook must run first, resets SheetNo to
''' 0 and clears the style cache, because cached styles belong to the previous book, and
''' CloseBook(True) overwrites that same path. Pos and Cell build a CellRange on whichever sheet
''' SheetNo names when the range is used, not when it is built. Value touches only the range's first
''' cell, while Attr's setters paint every cell, creating missing rows and cells. Painted clones
''' each cell's style and hands the colour to the subclass's SetFontColor or SetFillColor, caching
''' one clone per style index, font flag and colour, so alike cells share a style.
''' </summary>
Public MustInherit Class NpoiBook(Of TColor)
    Private _Book As IWorkbook
    Private _Path As String
    Private ReadOnly _Styles As New Dictionary(Of String, ICellStyle)

    Public Property KeyWord As String
    Public Property SheetNo As Integer

    ''' <summary>Opens a book to look at: 0, or -1 when the file is no book NPOI can read.</summary>
    Public Function ReadBook(ByVal Path As String) As Integer
        Try
            OpenBook(Path, "")
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    Public Sub OpenBook(ByVal Path As String, ByVal Password As String)
        If Path.EndsWith(".xlsb", StringComparison.OrdinalIgnoreCase) Then
            Throw New NotSupportedException(Path & ": .xlsb books cannot be read or written here.")
        End If
        Using Stream As New FileStream(Path, FileMode.Open, FileAccess.Read)
            _Book = WorkbookFactory.Create(Stream)
        End Using
        _Path = Path
        _Styles.Clear()
        SheetNo = 0
    End Sub

    ''' <summary>True writes the book back to the file it came from; False drops the changes.</summary>
    Public Sub CloseBook(ByVal Save As Boolean)
        If Save Then
            Using Stream As New FileStream(_Path, FileMode.Create, FileAccess.Write)
                _Book.Write(Stream)
            End Using
        End If
        _Book = Nothing
    End Sub

    Public ReadOnly Property SheetCount As Integer
        Get
            Return _Book.NumberOfSheets
        End Get
    End Property

    Public Function SheetNo2(ByVal Name As String) As Integer
        Return _Book.GetSheetIndex(Name)
    End Function

    ''' <summary>Renames the current sheet.</summary>
    Public WriteOnly Property SheetName As String
        Set(ByVal value As String)
            _Book.SetSheetName(SheetNo, value)
        End Set
    End Property

    Public Function SheetName2(ByVal Index As Integer) As String
        Return _Book.GetSheetName(Index)
    End Function

    Public Sub AddSheet(ByVal Count As Integer)
        For i As Integer = 1 To Count
            Dim Number As Integer = _Book.NumberOfSheets + 1
            Do While _Book.GetSheetIndex("Sheet" & Number) >= 0
                Number += 1
            Loop
            _Book.CreateSheet("Sheet" & Number)
        Next
    End Sub

    Protected Sub RemoveSheets(ByVal Index As Integer, ByVal Count As Integer)
        For i As Integer = 1 To Count
            _Book.RemoveSheetAt(Index)
        Next
    End Sub

    Public Function Pos(ByVal Column As Integer, ByVal Row As Integer) As CellRange(Of TColor)
        Return New CellRange(Of TColor)(Me, New CellRangeAddress(Row, Row, Column, Column))
    End Function

    ''' <summary>An A1 range such as "B8:H8".</summary>
    Public Function Cell(ByVal Range As String) As CellRange(Of TColor)
        Return New CellRange(Of TColor)(Me, CellRangeAddress.ValueOf(Range))
    End Function

    Friend ReadOnly Property Sheet As ISheet
        Get
            Return _Book.GetSheetAt(SheetNo)
        End Get
    End Property

    ''' <summary>A copy of the cell's style with the colour applied, shared by cells alike.</summary>
    Friend Function Painted(ByVal Style As ICellStyle, ByVal Font As Boolean, ByVal Color As TColor) As ICellStyle
        Dim Key As String = Style.Index & "|" & Font & "|" & Color.ToString()
        If Not _Styles.ContainsKey(Key) Then
            Dim NewStyle As ICellStyle = _Book.CreateCellStyle()
            NewStyle.CloneStyleFrom(Style)
            If Font Then
                Dim Old As IFont = Style.GetFont(_Book)
                Dim NewFont As IFont = _Book.CreateFont()
                NewFont.FontName = Old.FontName
                NewFont.FontHeight = Old.FontHeight
                NewFont.IsBold = Old.IsBold
                NewFont.IsItalic = Old.IsItalic
                SetFontColor(NewFont, Color)
                NewStyle.SetFont(NewFont)
            Else
                NewStyle.FillPattern = FillPattern.SolidForeground
                SetFillColor(NewStyle, Color)
            End If
            _Styles(Key) = NewStyle
        End If
        Return _Styles(Key)
    End Function

    Protected MustOverride Sub SetFontColor(ByVal Font As IFont, ByVal Color As TColor)
    Protected MustOverride Sub SetFillColor(ByVal Style As ICellStyle, ByVal Color As TColor)
End Class

''' <summary>Cells of the current sheet: Value is the first cell's, Attr colours them all.</summary>
Public Class CellRange(Of TColor)
    Private ReadOnly _Owner As NpoiBook(Of TColor)
    Private ReadOnly _Address As CellRangeAddress

    Friend Sub New(ByVal Owner As NpoiBook(Of TColor), ByVal Address As CellRangeAddress)
        _Owner = Owner
        _Address = Address
    End Sub

    ''' <summary>Text as String, a number as Double, an empty or missing cell as Nothing.</summary>
    Public Property Value As Object
        Get
            Dim Row As IRow = _Owner.Sheet.GetRow(_Address.FirstRow)
            Dim Found As ICell = If(Row Is Nothing, Nothing, Row.GetCell(_Address.FirstColumn))
            If Found Is Nothing Then Return Nothing
            Dim Kind As CellType = Found.CellType
            If Kind = CellType.Formula Then Kind = Found.CachedFormulaResultType
            Select Case Kind
                Case CellType.String
                    Return Found.StringCellValue
                Case CellType.Numeric
                    Return Found.NumericCellValue
                Case CellType.Boolean
                    Return Found.BooleanCellValue
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(ByVal value As Object)
            Dim Target As ICell = GetOrCreate(_Address.FirstRow, _Address.FirstColumn)
            If value Is Nothing Then
                Target.SetCellType(CellType.Blank)
            ElseIf TypeOf value Is String Then
                Target.SetCellValue(CStr(value))
            ElseIf IsNumeric(value) Then
                Target.SetCellValue(CDbl(value))
            Else
                Target.SetCellValue(value.ToString())
            End If
        End Set
    End Property

    Public ReadOnly Property Attr As CellAttr(Of TColor)
        Get
            Return New CellAttr(Of TColor)(Me)
        End Get
    End Property

    Friend Sub Paint(ByVal Font As Boolean, ByVal Color As TColor)
        For Row As Integer = _Address.FirstRow To _Address.LastRow
            For Column As Integer = _Address.FirstColumn To _Address.LastColumn
                Dim Target As ICell = GetOrCreate(Row, Column)
                Target.CellStyle = _Owner.Painted(Target.CellStyle, Font, Color)
            Next
        Next
    End Sub

    Private Function GetOrCreate(ByVal RowIndex As Integer, ByVal Column As Integer) As ICell
        Dim Row As IRow = If(_Owner.Sheet.GetRow(RowIndex), _Owner.Sheet.CreateRow(RowIndex))
        Return If(Row.GetCell(Column), Row.CreateCell(Column))
    End Function
End Class

Public Class CellAttr(Of TColor)
    Private ReadOnly _Range As CellRange(Of TColor)

    Friend Sub New(ByVal Range As CellRange(Of TColor))
        _Range = Range
    End Sub

    Public WriteOnly Property FontColor As TColor
        Set(ByVal value As TColor)
            _Range.Paint(True, value)
        End Set
    End Property

    Public WriteOnly Property BackColor As TColor
        Set(ByVal value As TColor)
            _Range.Paint(False, value)
        End Set
    End Property
End Class
