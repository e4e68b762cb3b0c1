Imports System.IO

''' <summary>
''' Each test builds fresh books with WriteTyping, presses GO through RunGo, then reads the sample
''' book's result sheet back with ReadRows.
''' </summary>
Public Class GoTests
    ' CvC fits no sample; CvD's "-" is the Blank symbol and is skipped. The sample sheet lists the
    ' markers in the other order.
    Private Shared ReadOnly Cultivars As String()() = {
        New String() {"CvA", "AB", "C", "early"},
        New String() {"CvB", "A", "D"},
        New String() {"CvC", "E", "C"},
        New String() {"CvD", "A", "C-"}}
    Private Shared ReadOnly Foods As String()() = {
        New String() {"Mix1", "CD", "AB", "lot 1"},
        New String() {"Mix2", "C", "AF"}}
    ' Mix1: all its symbols are explained; CvA (B) and CvB (D) carry a symbol unique among the
    ' candidates and come first in yellow, CvD follows plain. Mix2: only CvD fits, F is unsolved.
    Private Shared ReadOnly Expected As String() = {
        "Mix1|CD|AB|lot 1 green", "CvA|C|AB|early yellow", "CvB|D|A| yellow", "CvD|C-|A|",
        "Mix2|C|AF| green", "CvD|C-|A|", "Unsolved||F| gray"}

    ''' <summary>
    ''' The books list the markers in opposite column order, so Expected holds only when markers are
    ''' matched by name: CvA has M1 AB and M2 C, and its result row reads C|AB, in the sample's
    ''' order.
    ''' </summary>
    Private Shared Function MakeBooks(ByVal MasterExt As String, ByVal SampleExt As String) As String()
        Dim Folder As String = NewFolder()
        Dim Master As String = Path.Combine(Folder, "cultivars" & MasterExt)
        Dim Sample As String = Path.Combine(Folder, "foods" & SampleExt)
        WriteTyping(Master, "Cultivars", {"M1", "M2"}, Cultivars)
        WriteTyping(Sample, "Foods", {"M2", "M1"}, Foods)
        Return {Master, Sample}
    End Function

    <Fact>
    Public Sub GoWritesTheFittingCultivarsOfEachSampleToTheRstSheet()
        Dim Books As String() = MakeBooks(".xls", ".xls")
        Assert.Equal("*** Finish ***", RunGo(Books(0), "Cultivars", Books(1), "Foods"))
        Assert.Equal(Expected, ReadRows(Books(1), "Foods.rst"))

        ' A second run replaces the result sheet.
        Assert.Equal("*** Finish ***", RunGo(Books(0), "Cultivars", Books(1), "Foods"))
        ' Foods plus one Foods.rst: the second run left no extra result sheet.
        Dim Book = OpenBook(Books(1))
        Assert.Equal(2, Book.NumberOfSheets)
        Assert.Equal(Expected, ReadRows(Books(1), "Foods.rst"))
    End Sub

    ''' <summary>
    ''' FillName reads a palette index from .xls and RGB from .xlsx/.xlsm, so one Expected serves
    ''' every pairing.
    ''' </summary>
    <Theory>
    <InlineData(".xls", ".xlsx")>
    <InlineData(".xlsx", ".xlsm")>
    Public Sub GoGivesTheSameResultForTheOtherBookPairings(ByVal MasterExt As String, ByVal SampleExt As String)
        Dim Books As String() = MakeBooks(MasterExt, SampleExt)
        Assert.Equal("*** Finish ***", RunGo(Books(0), "Cultivars", Books(1), "Foods"))
        Assert.Equal(Expected, ReadRows(Books(1), "Foods.rst"))
    End Sub

    <Theory>
    <InlineData(".xlsx", ".xls")>
    <InlineData(".xls", ".xlsx")>
    Public Sub SsrLengthsAreCodedToLettersAndListedOnTheAlleleSheet(ByVal MasterExt As String, ByVal SampleExt As String)
        ' Master lengths are coded per marker from the smallest: M1 148, 150, 152 give A, B, C and
        ' M2 200, 204 give A, B, so Mix1's 152/148/150 becomes CAB and 210/200/204 becomes aAB.
        ' WriteTyping stores 300 and 200 as numbers and slashed lengths as text, so both cell
        ' kinds are coded.
        Dim Folder As String = NewFolder()
        Dim Master As String = Path.Combine(Folder, "cultivars" & MasterExt)
        Dim Sample As String = Path.Combine(Folder, "foods" & SampleExt)
        ' M3 is only in the master, so it is left out.
        WriteTyping(Master, "Cultivars", {"M1", "M3", "M2"},
                    New String() {"CvA", "148/150", "300", "200"}, New String() {"CvB", "150/152", "302", "204/200"})
        WriteTyping(Sample, "Foods", {"M1", "M2"}, New String() {"Mix1", "152/148/150", "210/200/204"})

        Assert.Equal("*** Finish ***", RunGo(Master, "Cultivars", Sample, "Foods"))
        ' Master lengths are A, B, C from the smallest; 210, only in the sample, is "a".
        Assert.Equal({"|M1||M2", "|148|A|200|A", "|150|B|204|B", "|152|C|210|a"}, ReadRows(Sample, "Foods.allele", 6))
        Assert.Equal({"Mix1|CAB|aAB| green", "CvA|AB|A|", "CvB|BC|BA|", "Unsolved||a| gray"}, ReadRows(Sample, "Foods.rst"))
    End Sub

    <Theory>
    <InlineData(".xls", ".xlsx")>
    <InlineData(".xlsx", ".xls")>
    Public Sub AMasterSheetWithoutTheDataRowLeavesEverySymbolUnsolved(ByVal MasterExt As String, ByVal SampleExt As String)
        Dim Books As String() = MakeBooks(MasterExt, SampleExt)
        ' The Data label is misspelled and the Blank symbol is missing.
        Dim Book = OpenBook(Books(0))
        ' In WriteTyping's layout, row index 3 holds the Data label in column A and row index 2
        ' holds the Blank symbol in column B.
        Book.GetSheetAt(0).GetRow(3).GetCell(0).SetCellValue("Dat")
        Book.GetSheetAt(0).GetRow(2).GetCell(1).SetCellValue("")
        Using Stream As New FileStream(Books(0), FileMode.Create)
            Book.Write(Stream)
        End Using

        Dim Message As String = Nothing
        ' GO runs on a background thread so that, if it never returns, the join times out and the
        ' test fails rather than hanging.
        Dim Worker As New Threading.Thread(Sub() Message = RunGo(Books(0), "Cultivars", Books(1), "Foods")) With {.IsBackground = True}
        Worker.Start()
        Assert.True(Worker.Join(60000), "GO still runs after a minute")
        Assert.Equal("*** Finish ***", Message)
        ' Each sample row is followed at once by an Unsolved row carrying all its symbols, with no
        ' cultivar rows.
        Assert.Equal({"Mix1|CD|AB|lot 1 green", "Unsolved|CD|AB| gray", "Mix2|C|AF| green", "Unsolved|C|AF| gray"},
                     ReadRows(Books(1), "Foods.rst"))
    End Sub

    <Fact>
    Public Sub AWideCharacterStopsGoAndIsMarkedRed()
        Dim Culture = Threading.Thread.CurrentThread.CurrentCulture
        ' The culture is restored in Finally so later tests keep the original one.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ja-JP")
        Try
            For Each Wide As String In {"Master", "Sample"}
                Dim Books As String() = MakeBooks(".xls", ".xlsx")
                ' WriteTyping replaces the whole target book with one data row whose M1 symbol
                ' holds a wide character.
                Dim Target As String = If(Wide = "Master", Books(0), Books(1))
                WriteTyping(Target, If(Wide = "Master", "Cultivars", "Foods"), {"M1", "M2"}, New String() {"Wide", "Aあ", "C"})

                Assert.Equal("Wide Character in " & Wide & "Data.", RunGo(Books(0), "Cultivars", Books(1), "Foods"))
                Dim Book = OpenBook(Target)
                ' One sheet: GO left no result sheet in the marked book.
                Assert.Equal(1, Book.NumberOfSheets)
                ' Row index 4, column index 2 is that M1 cell. .xls fonts are checked for palette
                ' index 10 and .xlsx fonts for RGB 255,0,0, and the loop covers both because the
                ' master is .xls and the sample is .xlsx.
                Dim Font = Book.GetSheetAt(0).GetRow(4).GetCell(2).CellStyle.GetFont(Book)
                Dim Xssf = TryCast(Font, NPOI.XSSF.UserModel.XSSFFont)
                Assert.True(If(Xssf Is Nothing, Font.Color = 10, Xssf.GetXSSFColor().RGB.SequenceEqual(New Byte() {255, 0, 0})))
            Next
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Culture
        End Try
    End Sub
End Class
