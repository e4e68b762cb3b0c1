Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.XSSF.UserModel

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Makes typing-data books as clsTypingDatas reads them, drives the main form, and reads result
''' sheets back as "name|symbols...|memo fill" lines.
''' </summary>
Public Module TestBooks
    ''' <summary>
    ''' The GUID in the name keeps each test's books apart from every other test and run.
    ''' </summary>
    Public Function NewFolder() As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "mixassort-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    ''' <summary>Each row is a name, one entry a marker, then the memo; plain numbers go in as numbers.</summary>
    Public Sub WriteTyping(ByVal FilePath As String, ByVal Sheet As String, ByVal Markers As String(), ByVal ParamArray Rows As String()())
        ' Only a path ending in .xls, with the case as given, gets an HSSF book; .xlsx and .xlsm
        ' get XSSF.
        Dim Book As IWorkbook = If(FilePath.EndsWith(".xls"), CType(New HSSFWorkbook(), IWorkbook), New XSSFWorkbook())
        Dim Target As ISheet = Book.CreateSheet(Sheet)
        Dim Lines As New List(Of String())
        ' Rows 0 to 2 hold Name, Version and the Blank symbol "-". Row 3 has Data in column A and
        ' the markers from column C. Each given row follows from row 4 with column A empty, so
        ' {"CvA","AB","C","early"} lands as B=CvA, C=AB, D=C, E=early.
        Lines.AddRange({New String() {"Name", Sheet & " set"}, New String() {"Version", "v1"}, New String() {"Blank", "-"}})
        Lines.Add((New String() {"Data", ""}).Concat(Markers).ToArray())
        For Each Row As String() In Rows
            Lines.Add((New String() {""}).Concat(Row).ToArray())
        Next
        For R As Integer = 0 To Lines.Count - 1
            Dim Line As IRow = Target.CreateRow(R)
            For C As Integer = 0 To Lines(R).Length - 1
                ' Empty strings get no cell at all, so column A of the data rows stays missing and
                ' an empty memo cannot be written.
                If Lines(R)(C) = "" Then Continue For
                Dim Number As Double
                ' TryParse uses the current culture: "300" becomes a numeric cell, while "148/150"
                ' stays text.
                If Double.TryParse(Lines(R)(C), Number) Then
                    Line.CreateCell(C).SetCellValue(Number)
                Else
                    Line.CreateCell(C).SetCellValue(Lines(R)(C))
                End If
            Next
        Next
        Using Stream As New FileStream(FilePath, FileMode.Create)
            Book.Write(Stream)
        End Using
    End Sub

    Public Function OpenBook(ByVal FilePath As String) As IWorkbook
        ' WorkbookFactory reads the whole book before the stream closes, so tests can change the
        ' returned book and write it back to the same path.
        Using Stream As New FileStream(FilePath, FileMode.Open, FileAccess.Read)
            Return WorkbookFactory.Create(Stream)
        End Using
    End Function

    ''' <summary>The rows from the given one on (1-based), one line each, with the fill of column B.</summary>
    Public Function ReadRows(ByVal FilePath As String, ByVal Sheet As String, Optional ByVal FirstRow As Integer = 8) As List(Of String)
        Dim Target As ISheet = OpenBook(FilePath).GetSheet(Sheet)
        Dim Lines As New List(Of String)
        ' FirstRow is 1-based, so the default 8 starts at row index 7; rows that do not exist are
        ' skipped rather than given as empty lines.
        For R As Integer = FirstRow - 1 To Target.LastRowNum
            Dim Line As IRow = Target.GetRow(R)
            If Line Is Nothing Then Continue For
            Dim Cells As New List(Of String)
            ' This runs from column B to the last cell, since LastCellNum is one past it, and
            ' missing cells give ""; a row whose last cell is empty therefore ends in |, as in
            ' CvB|D|A|.
            For C As Integer = 1 To Line.LastCellNum - 1
                Cells.Add(If(Line.GetCell(C) Is Nothing, "", Line.GetCell(C).ToString()))
            Next
            ' Only column B's fill is named, appended after a space.
            Dim Fill As String = If(Line.GetCell(1) Is Nothing, "", FillName(Line.GetCell(1).CellStyle))
            Lines.Add(String.Join("|", Cells) & If(Fill = "", "", " " & Fill))
        Next
        Return Lines
    End Function

    Private Function FillName(ByVal Style As ICellStyle) As String
        ' Only solid fills count; any other fill gives "" and so no suffix. XSSF styles compare
        ' RGB with LightGreen, Yellow and Gray, and HSSF styles compare palette indices 11, 13 and
        ' 22 in the same order; a solid fill matching none of them is "other".
        If Style.FillPattern <> FillPattern.SolidForeground Then Return ""
        Dim Xssf As XSSFCellStyle = TryCast(Style, XSSFCellStyle)
        Dim Rgb As Byte() = If(Xssf Is Nothing, Nothing, Xssf.FillForegroundXSSFColor.RGB)
        Dim Indices As Short() = {11, 13, 22}
        Dim Colors As Drawing.Color() = {Drawing.Color.LightGreen, Drawing.Color.Yellow, Drawing.Color.Gray}
        For i As Integer = 0 To 2
            If If(Rgb Is Nothing, Style.FillForegroundColor = Indices(i),
                  Colors(i).R = Rgb(0) AndAlso Colors(i).G = Rgb(1) AndAlso Colors(i).B = Rgb(2)) Then
                Return {"green", "yellow", "gray"}(i)
            End If
        Next
        Return "other"
    End Function

    Public Function Find(Of T As Control)(ByVal Parent As Control, ByVal Name As String) As T
        ' This searches all nested controls and takes the first match; a missing name throws on
        ' the empty array.
        Return CType(Parent.Controls.Find(Name, True)(0), T)
    End Function

    ''' <summary>Fills the main form's four fields, presses GO and returns what the form then says.</summary>
    Public Function RunGo(ByVal MasterFile As String, ByVal MasterSheet As String, ByVal SampleFile As String, ByVal SampleSheet As String) As String
        Using Form As New frmMixAssort
            Form.Show()
            Find(Of TextBox)(Form, "txtMasterFile").Text = MasterFile
            Find(Of TextBox)(Form, "txtMasterSheet").Text = MasterSheet
            Find(Of TextBox)(Form, "txtSampleFile").Text = SampleFile
            Find(Of TextBox)(Form, "txtSampleSheet").Text = SampleSheet
            ' The message is read as soon as the click returns, so it is whatever GO left on the
            ' label by then.
            Find(Of Button)(Form, "btnGO").PerformClick()
            Return Find(Of Label)(Form, "lblMessage").Text
        End Using
    End Function
End Module
