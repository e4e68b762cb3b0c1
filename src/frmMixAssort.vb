' Compares a sample typing sheet against a master typing sheet and writes the result into the
' sample workbook. The form keeps both workbook paths and sheet names in My.Settings and lets
' frmSheetSelect pick them. On GO it routes by file ending to one of four routines that share one
' flow and differ only in which ExcelCreator class reads each book. Each routine checks the files
' and sheets, reads both sheets, maps sample markers to master columns, optionally turns repeat
' lengths into symbols on a ".allele" sheet, then lists each sample row's contained master rows on
' a ".rst" sheet.
Imports AdvanceSoftware.ExcelCreator

Public Class frmMixAssort
    ''' <summary>
    ''' Palette values passed through ImageOut to Attr.BackColor of XlsCreator cells. ColorNone is
    ''' the value that makes ImageOut skip filling. Of these, only ColorNone, ColorLightGreen,
    ''' ColorYellow and ColorGray are used in this class.
    ''' </summary>
    Const ColorNone As Int16 = 0
    Const ColorRed As Int16 = 3
    Const ColorOrange As Int16 = 46
    Const ColorYellow As Int16 = 13
    Const ColorLightGreen As Int16 = 11
    Const ColorGreen As Int16 = 10
    Const ColorWater As Int16 = 8
    Const ColorBlue As Int16 = 5
    Const ColorDarkBlue As Int16 = 11
    Const ColorPlum As Int16 = 54
    Const ColorPurple As Int16 = 13
    Const ColorGray As Int16 = 22

    ''' <summary>
    ''' Fills the four text boxes from the saved settings, so the last chosen paths and sheet names
    ''' reappear; btnExit_Click writes them back.
    ''' </summary>
    Private Sub frmCulAssort_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtMasterFile.Text = My.Settings.MasterFile
        txtMasterSheet.Text = My.Settings.MasterSheet
        txtSampleFile.Text = My.Settings.SampleFile
        txtSampleSheet.Text = My.Settings.SampleSheet

        lblMessage.Text = "I am wake up."
        lblMessage.Refresh()
    End Sub

    ''' <summary>
    ''' This is the only place in this class where the boxes are saved to My.Settings, so closing
    ''' the form any other way keeps the previously saved values.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        My.Settings.MasterFile = txtMasterFile.Text
        My.Settings.MasterSheet = txtMasterSheet.Text
        My.Settings.SampleFile = txtSampleFile.Text
        My.Settings.SampleSheet = txtSampleSheet.Text
        My.Settings.Save()

        Me.Close()

        lblMessage.Text = "Goodbye."
        lblMessage.Refresh()
    End Sub

    ''' <summary>
    ''' Opens frmSheetSelect seeded with the current master path and sheet. Its file path and sheet
    ''' name are copied back only when the dialog returns OK, so Cancel leaves both boxes unchanged.
    ''' </summary>
    Private Sub btnReference1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReference1.Click
        Dim SheetSelect As New frmSheetSelect

        SheetSelect.Owner = Me
        If SheetSelect.ShowDialog(txtMasterFile.Text, txtMasterSheet.Text) = Windows.Forms.DialogResult.OK Then
            txtMasterFile.Text = SheetSelect.txtFilePath.Text
            txtMasterSheet.Text = SheetSelect.txtSheetName.Text
        End If
    End Sub

    ''' <summary>
    ''' Same as btnReference1_Click, but for the sample path and sheet.
    ''' </summary>
    Private Sub btnReference2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReference2.Click
        Dim SheetSelect As New frmSheetSelect

        SheetSelect.Owner = Me
        If SheetSelect.ShowDialog(txtSampleFile.Text, txtSampleSheet.Text) = Windows.Forms.DialogResult.OK Then
            txtSampleFile.Text = SheetSelect.txtFilePath.Text
            txtSampleSheet.Text = SheetSelect.txtSheetName.Text
        End If
    End Sub

    ''' <summary>
    ''' Runs only when all four boxes are filled. A .xls master with a .xls sample goes to
    ''' DataChoice, and a .xls master with an xlsb/xlsm/xlsx sample goes to DataChoiceXls_Xlsx. The
    ''' reverse pairing goes to DataChoiceXlsx_Xls, and the xlsx family on both sides goes to
    ''' DataChoiceXlsx.
    ''' </summary>
    Private Sub btnGO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGO.Click

        If txtMasterFile.Text <> "" And txtMasterSheet.Text <> "" And
            txtSampleFile.Text <> "" And txtSampleSheet.Text <> "" Then
            ' Only the last four characters are compared, lower-cased. ".xls" selects XlsCreator,
            ' and "xlsb", "xlsm" or "xlsx" select XlsxCreator; any other ending makes GO do nothing
            ' and show no message.
            Dim Extension1 As String = LCase(Strings.Right(txtMasterFile.Text, 4))

            If Extension1 = ".xls" Then
                Dim Extension2 As String = LCase(Strings.Right(txtSampleFile.Text, 4))
                If Extension2 = ".xls" Then
                    DataChoice()
                ElseIf Extension2 = "xlsb" OrElse Extension2 = "xlsm" OrElse Extension2 = "xlsx" Then
                    DataChoiceXls_Xlsx()
                End If
            ElseIf Extension1 = "xlsb" OrElse Extension1 = "xlsm" OrElse Extension1 = "xlsx" Then
                Dim Extension2 As String = LCase(Strings.Right(txtSampleFile.Text, 4))
                If Extension2 = ".xls" Then
                    DataChoiceXlsx_Xls()
                ElseIf Extension2 = "xlsb" OrElse Extension2 = "xlsm" OrElse Extension2 = "xlsx" Then
                    DataChoiceXlsx()
                End If
            End If
        Else
            MsgBox("Please Select Data Sheets of Master and Sample.")
        End If

    End Sub

    ''' <summary>
    ''' Handles a .xls master with a .xls sample, using one XlsCreator for both books in turn. Both
    ''' output sheets go into the sample workbook, which stays open from the sample read until the
    ''' final CloseBook(True).
    ''' </summary>
    Private Sub DataChoice()
        Dim Blank As String
        Dim i, j, IdArray(), Index() As Integer
        Dim Sheet As String
        Dim Book As New ExcelCreator.XlsCreator

        ' These checks repeat GO's empty-box test and add an existence test, so a missing file
        ' stops the routine with a message before any book is opened.
        If txtMasterFile.Text = "" Then
            MsgBox("MasterData File is not Selected.")
            Exit Sub
        ElseIf Not System.IO.File.Exists(txtMasterFile.Text) Then
            MsgBox("MasterData File is not Exist.")
            Exit Sub
        End If
        If txtSampleFile.Text = "" Then
            MsgBox("SampleData File is not Selected.")
            Exit Sub
        ElseIf Not System.IO.File.Exists(txtSampleFile.Text) Then
            MsgBox("SampleData File is not Exist.")
            Exit Sub
        End If

        ' Probe pass: each book is opened only to ask SheetNo2 for the sheet index and is then
        ' closed with False. A result of -1 is taken as "sheet not found", so a bad name stops the
        ' run before anything is read or written.
        Book.OpenBook(txtMasterFile.Text, "")
        i = Book.SheetNo2(txtMasterSheet.Text)
        Book.CloseBook(False)
        If i = -1 Then
            MsgBox("MasterData Sheet is not Exist.")
            Exit Sub
        End If
        Book.OpenBook(txtSampleFile.Text, "")
        i = Book.SheetNo2(txtSampleSheet.Text)
        Book.CloseBook(False)
        If i = -1 Then
            MsgBox("SampleData Sheet is not Exist.")
            Exit Sub
        End If

        lblMessage.Text = "Now reading MasterData."
        lblMessage.Refresh()

        ' KeyWord is set on this instance before the reading opens below, and it carries over to
        ' both the master open and the sample open.
        Book.KeyWord = "+***********+"

        Book.OpenBook(txtMasterFile.Text, "")
        ' SheetNo2 is asked again rather than reusing i, because i now holds the sample probe's
        ' result.
        Book.SheetNo = Book.SheetNo2(txtMasterSheet.Text)
        Dim Master As New clsTypingDatas(Book)
        ' Blank comes from the master only and is used for the sample too in every later
        ' comparison and symbol step. Both sheets must therefore mark empty entries the same way.
        Blank = Master.Blank

        ' On the reader's error flag, the book is closed and the routine ends with only a label
        ' message; no sheet has been added yet.
        If Master.IsError Then
            lblMessage.Text = "Wide Character in MasterData."
            lblMessage.Refresh()
            Book.CloseBook(True)
            Exit Sub
        End If
        ' From here on the master book is closed and only the Master object is used; all output
        ' goes to the sample book opened next.
        Book.CloseBook(True)

        lblMessage.Text = "Now reading SampleData."
        lblMessage.Refresh()

        Book.OpenBook(txtSampleFile.Text, "")
        Book.SheetNo = Book.SheetNo2(txtSampleSheet.Text)
        Dim Sample As New clsTypingDatas(Book)

        ' An error in the sample also ends the run here, still before any sheet is added to the
        ' sample book.
        If Sample.IsError Then
            lblMessage.Text = "Wide Character in SampleData."
            lblMessage.Refresh()
            Book.CloseBook(True)
            Exit Sub
        End If
        ' For sample marker i, IdArray(i) = i addresses the sample row by position, while Index(i)
        ' is Master.Column for the same marker name. Example: if Master.Column gives 4 for the
        ' first sample marker and 2 for the second, then IdArray = {0, 1} and Index = {4, 2}.
        ReDim IdArray(Sample.MarkerCount - 1)
        ReDim Index(Sample.MarkerCount - 1)
        For i = 0 To Sample.MarkerCount - 1
            IdArray(i) = i
            Index(i) = Master.Column(Sample(i))
        Next

        ' Only the master's data decide whether lengths are symbolized; the sample is then
        ' converted with the same table and rules.
        If IsSSR(Master) Then
            lblMessage.Text = "Now SSR Data Symbolizing."
            lblMessage.Refresh()

            Dim SsrData As clsSSRs

            ' The table is built from the master (through Index) and extended with the sample
            ' (through IdArray) before either set is symbolized. This order matters because
            ' SSRtoSymbol overwrites the length values in place. Entry i belongs to sample marker
            ' i for both sets.
            SsrData = New clsSSRs(Master.Datas, Blank, Index)
            SsrData.Add(Sample.Datas, Blank, IdArray)

            ' After these two calls every marker value in Master and Sample is a symbol string, so
            ' MatchTest and the later steps compare characters, not lengths.
            SSRtoSymbol(Master, Blank, SsrData, Index)
            SSRtoSymbol(Sample, Blank, SsrData, IdArray)

            ' The .allele sheet records, per marker, which symbol stands for which length, so the
            ' symbols on the .rst sheet can be read back.
            Sheet = txtSampleSheet.Text & ".allele"

            ' An existing sheet of this name is deleted first, so each run replaces it. In both
            ' branches the new sheet is appended and selected through SheetNo = SheetCount - 1
            ' before it is named and written.
            i = Book.SheetNo2(Sheet)
            If i > -1 Then
                Book.DelSheet(i, 1)
                Book.AddSheet(1)
                Book.SheetNo = Book.SheetCount - 1
                Book.SheetName = Sheet
            Else
                Book.AddSheet(1)
                Book.SheetNo = Book.SheetCount - 1
                Book.SheetName = Sheet
            End If
            ' Header block A1:B4 names both sheets and their versions; the .rst sheet opens with
            ' the same block.
            Book.Pos(0, 0).Value = "Master Data"
            Book.Pos(1, 0).Value = Master.Name
            Book.Pos(0, 1).Value = "Version"
            Book.Pos(1, 1).Value = Master.Version
            Book.Pos(0, 2).Value = "Sample Data"
            Book.Pos(1, 2).Value = Sample.Name
            Book.Pos(0, 3).Value = "Version"
            Book.Pos(1, 3).Value = Sample.Version

            Dim Col As Integer = 3
            Dim Row As Integer
            j = 0
            ' Pos takes (column, row), as the header cells in A1:B4 show. Each marker gets a pair of
            ' columns, lengths on the left and their symbols on the right, starting at row 6. Entry j
            ' of SsrData.List is taken to be sample marker j.
            For Each SSR As clsSSR In SsrData.List
                Row = 6

                Book.Pos(Col - 1, Row - 1).Value = Sample(j)
                Row += 1

                ' Each key is read into the Integer i, giving one row per length with the symbol
                ' beside it. Example: the first marker gets its name in C6 and its first length
                ' and symbol in C7 and D7.
                For Each i In SSR.Keys
                    Book.Pos(Col - 1, Row - 1).Value = i
                    Book.Pos(Col, Row - 1).Value = SSR(i)
                    Row += 1
                Next
                j += 1
                ' Two columns per marker, so the following markers start at E, G and so on.
                Col += 2
            Next
        End If

        lblMessage.Text = "Now Working."
        lblMessage.Refresh()

        ' The .rst sheet is replaced the same way. Because .allele, when made, is appended first,
        ' .rst ends up as the last sheet.
        Sheet = txtSampleSheet.Text & ".rst"

        i = Book.SheetNo2(Sheet)
        If i > -1 Then
            Book.DelSheet(i, 1)
            Book.AddSheet(1)
            Book.SheetNo = Book.SheetCount - 1
            Book.SheetName = Sheet
        Else
            Book.AddSheet(1)
            Book.SheetNo = Book.SheetCount - 1
            Book.SheetName = Sheet
        End If
        Book.Pos(0, 0).Value = "Master Data"
        Book.Pos(1, 0).Value = Master.Name
        Book.Pos(0, 1).Value = "Version"
        Book.Pos(1, 1).Value = Master.Version
        Book.Pos(0, 2).Value = "Sample Data"
        Book.Pos(1, 2).Value = Sample.Name
        Book.Pos(0, 3).Value = "Version"
        Book.Pos(1, 3).Value = Sample.Version
        ' Marker names go in row 6 from column C, the same columns ImageOut fills with marker
        ' cells after the row name in column B.
        Dim Lin As Integer = 6
        For i = 0 To Sample.MarkerCount - 1
            Book.Pos(i + 2, Lin - 1).Value = Sample(i)
        Next

        ' Data blocks start at row 8, leaving row 7 empty below the marker names.
        Lin += 2

        ' One block per sample row: the sample row in green and the master rows it contains. Those
        ' are followed either by a grey Unsolved row or by the master rows split into a yellow
        ' group and an unfilled group.
        For Each Image As clsTypingData In Sample.Datas
            Dim Flg() As String
            Dim FlgClass As New System.Collections.ArrayList

            ' Flg(i) gathers, without repeats, every character seen at marker i among the matching
            ' master rows. Entries start as Nothing, which AddElement and InStr treat like an
            ' empty string.
            ReDim Flg(Sample.MarkerCount - 1)

            'validate target lines and make judge factors by using per column
            For Each TestData As clsTypingData In Master.Datas
                ' A master row matches when each of its marker cells consists only of characters
                ' present in the sample's cell for that marker, the Blank character excepted; see
                ' MatchTest.
                If MatchTest(Image, TestData, Index, Blank) Then
                    For i = 0 To Index.Length - 1
                        Flg(i) = AddElement(Flg(i), TestData(Index(i)))
                    Next
                    'make judge factors part-factor class
                    FlgClass.Add(TestData)
                End If
            Next

            ' The sample row is written with IdArray because its cells are in sample-marker order,
            ' while the master rows below are written through Index.
            ImageOut(Image, IdArray, Book, Lin, ColorLightGreen)
            Lin += 1

            'judge the collimation of part-factors
            Dim Unsolved As New clsTypingData("Unsolved")
            ' UnsolvedFactor fills Unsolved with the sample characters that no matching master row
            ' supplies and returns True if there are any. Example: sample cell abc with Flg ab
            ' leaves c unsolved. With no matching rows at all, every non-empty sample cell counts
            ' as unsolved.
            If UnsolvedFactor(Image, Flg, Unsolved) Then
                For Each TestData As clsTypingData In FlgClass
                    ImageOut(TestData, Index, Book, Lin, ColorNone)
                    Lin += 1
                Next

                ' Unsolved is in sample-marker order, so it is written with IdArray, in grey,
                ' after the unfilled master rows.
                ImageOut(Unsolved, IdArray, Book, Lin, ColorGray)
                Lin += 1
            Else 'uniform judge factor class
                ' Every sample character is explained here, so the matching rows are split.
                ' clsAlleles gives one GetUnique string per master column. A row goes to F1 if, at
                ' any marker, one of its characters occurs in that string; otherwise it goes to
                ' F2.
                Dim Factor As New clsAlleles(FlgClass, Blank, False)
                Dim Unique() As String = Factor.GetUnique

                Dim F1 As New System.Collections.ArrayList
                Dim F2 As New System.Collections.ArrayList
                For Each TestData As clsTypingData In FlgClass
                    Dim MatchF As Boolean = False

                    ' Setting i to Index.Length ends the loop after the first hit, because Next
                    ' then moves i past the bound.
                    For i = 0 To Index.Length - 1
                        If InStrOr(Unique(Index(i)), TestData(Index(i))) Then
                            MatchF = True
                            i = Index.Length
                        End If
                    Next
                    If MatchF Then
                        F1.Add(TestData)
                    Else
                        F2.Add(TestData)
                    End If
                Next

                ' F1 rows are written first and filled yellow, then F2 rows without fill; within
                ' each group, the order follows Master.Datas.
                For Each TestData As clsTypingData In F1
                    ImageOut(TestData, Index, Book, Lin, ColorYellow)
                    Lin += 1
                Next

                For Each TestData As clsTypingData In F2
                    ImageOut(TestData, Index, Book, Lin, ColorNone)
                    Lin += 1
                Next
            End If

            ' Lin already points at the first free row, so this leaves two empty rows before the
            ' next sample's block.
            Lin += 2
        Next
        ' The probes closed with False; this close with True follows all the sheet writes to the
        ' sample book.
        Book.CloseBook(True)

        lblMessage.Text = "*** Finish ***"
        lblMessage.Refresh()
    End Sub

    ''' <summary>
    ''' Same flow as DataChoice, using XlsxCreator for both books. The other differences are
    ''' DeleteSheet instead of DelSheet, clsTypingDatasXlsx as the reader, the IsSSRXlsx and
    ''' SSRtoSymbolXlsx variants, and ImageOutXlsx with System.Drawing colours.
    ''' </summary>
    Private Sub DataChoiceXlsx()
        Dim Blank As String
        Dim i, j, IdArray(), Index() As Integer
        Dim Sheet As String
        Dim Book As New AdvanceSoftware.ExcelCreator.Xlsx.XlsxCreator

        If txtMasterFile.Text = "" Then
            MsgBox("MasterData File is not Selected.")
            Exit Sub
        ElseIf Not System.IO.File.Exists(txtMasterFile.Text) Then
            MsgBox("MasterData File is not Exist.")
            Exit Sub
        End If
        If txtSampleFile.Text = "" Then
            MsgBox("SampleData File is not Selected.")
            Exit Sub
        ElseIf Not System.IO.File.Exists(txtSampleFile.Text) Then
            MsgBox("SampleData File is not Exist.")
            Exit Sub
        End If

        Book.OpenBook(txtMasterFile.Text, "")
        i = Book.SheetNo2(txtMasterSheet.Text)
        Book.CloseBook(False)
        If i = -1 Then
            MsgBox("MasterData Sheet is not Exist.")
            Exit Sub
        End If
        Book.OpenBook(txtSampleFile.Text, "")
        i = Book.SheetNo2(txtSampleSheet.Text)
        Book.CloseBook(False)
        If i = -1 Then
            MsgBox("SampleData Sheet is not Exist.")
            Exit Sub
        End If

        lblMessage.Text = "Now reading MasterData."
        lblMessage.Refresh()

        ' Keyword is set once here and carries over from the master open to the sample open on the
        ' same instance.
        Book.Keyword = "+***********+"

        Book.OpenBook(txtMasterFile.Text, "")
        ' The sheet index is looked up again because i was overwritten by the sample probe.
        Book.SheetNo = Book.SheetNo2(txtMasterSheet.Text)
        Dim Master As New clsTypingDatasXlsx(Book)
        Blank = Master.Blank

        If Master.IsError Then
            lblMessage.Text = "Wide Character in MasterData."
            lblMessage.Refresh()
            Book.CloseBook(True)
            Exit Sub
        End If
        Book.CloseBook(True)

        lblMessage.Text = "Now reading SampleData."
        lblMessage.Refresh()

        Book.OpenBook(txtSampleFile.Text, "")
        Book.SheetNo = Book.SheetNo2(txtSampleSheet.Text)
        Dim Sample As New clsTypingDatasXlsx(Book)

        If Sample.IsError Then
            lblMessage.Text = "Wide Character in SampleData."
            lblMessage.Refresh()
            Book.CloseBook(True)
            Exit Sub
        End If
        ReDim IdArray(Sample.MarkerCount - 1)
        ReDim Index(Sample.MarkerCount - 1)
        For i = 0 To Sample.MarkerCount - 1
            IdArray(i) = i
            ' Index maps each sample marker to the master column of the same name, exactly as in
            ' DataChoice.
            Index(i) = Master.Column(Sample(i))
        Next

        If IsSSRXlsx(Master) Then
            lblMessage.Text = "Now SSR Data Symbolizing."
            lblMessage.Refresh()

            Dim SsrData As clsSSRs

            ' Both sets are added to the table before either is symbolized, because
            ' SSRtoSymbolXlsx overwrites the lengths in place.
            SsrData = New clsSSRs(Master.Datas, Blank, Index)
            SsrData.Add(Sample.Datas, Blank, IdArray)

            SSRtoSymbolXlsx(Master, Blank, SsrData, Index)
            SSRtoSymbolXlsx(Sample, Blank, SsrData, IdArray)

            Sheet = txtSampleSheet.Text & ".allele"

            i = Book.SheetNo2(Sheet)
            If i > -1 Then
                Book.DeleteSheet(i, 1)
                Book.AddSheet(1)
                Book.SheetNo = Book.SheetCount - 1
                Book.SheetName = Sheet
            Else
                Book.AddSheet(1)
                Book.SheetNo = Book.SheetCount - 1
                Book.SheetName = Sheet
            End If
            Book.Pos(0, 0).Value = "Master Data"
            Book.Pos(1, 0).Value = Master.Name
            Book.Pos(0, 1).Value = "Version"
            Book.Pos(1, 1).Value = Master.Version
            Book.Pos(0, 2).Value = "Sample Data"
            Book.Pos(1, 2).Value = Sample.Name
            Book.Pos(0, 3).Value = "Version"
            Book.Pos(1, 3).Value = Sample.Version

            Dim Col As Integer = 3
            Dim Row As Integer
            j = 0
            ' Same two-column layout as in DataChoice: the marker name in row 6, then length and
            ' symbol pairs below it.
            For Each SSR As clsSSR In SsrData.List
                Row = 6

                Book.Pos(Col - 1, Row - 1).Value = Sample(j)
                Row += 1

                For Each i In SSR.Keys
                    Book.Pos(Col - 1, Row - 1).Value = i
                    Book.Pos(Col, Row - 1).Value = SSR(i)
                    Row += 1
                Next
                j += 1
                Col += 2
            Next
        End If

        lblMessage.Text = "Now Working."
        lblMessage.Refresh()

        Sheet = txtSampleSheet.Text & ".rst"

        i = Book.SheetNo2(Sheet)
        If i > -1 Then
            Book.DeleteSheet(i, 1)
            Book.AddSheet(1)
            Book.SheetNo = Book.SheetCount - 1
            Book.SheetName = Sheet
        Else
            Book.AddSheet(1)
            Book.SheetNo = Book.SheetCount - 1
            Book.SheetName = Sheet
        End If
        Book.Pos(0, 0).Value = "Master Data"
        Book.Pos(1, 0).Value = Master.Name
        Book.Pos(0, 1).Value = "Version"
        Book.Pos(1, 1).Value = Master.Version
        Book.Pos(0, 2).Value = "Sample Data"
        Book.Pos(1, 2).Value = Sample.Name
        Book.Pos(0, 3).Value = "Version"
        Book.Pos(1, 3).Value = Sample.Version
        Dim Lin As Integer = 6
        For i = 0 To Sample.MarkerCount - 1
            Book.Pos(i + 2, Lin - 1).Value = Sample(i)
        Next

        Lin += 2

        For Each Image As clsTypingData In Sample.Datas
            Dim Flg() As String
            Dim FlgClass As New System.Collections.ArrayList

            ReDim Flg(Sample.MarkerCount - 1)

            'validate target lines and make judge factors by using per column
            For Each TestData As clsTypingData In Master.Datas
                If MatchTest(Image, TestData, Index, Blank) Then
                    For i = 0 To Index.Length - 1
                        Flg(i) = AddElement(Flg(i), TestData(Index(i)))
                    Next
                    'make judge factors part-factor class
                    FlgClass.Add(TestData)
                End If
            Next

            ' Color.LightGreen, Color.White and Color.Gray take the roles of ColorLightGreen,
            ' ColorNone and ColorGray in DataChoice; Color.White leaves the cells unfilled.
            ImageOutXlsx(Image, IdArray, Book, Lin, Color.LightGreen)
            Lin += 1

            'judge the collimation of part-factors
            Dim Unsolved As New clsTypingData("Unsolved")
            If UnsolvedFactor(Image, Flg, Unsolved) Then
                For Each TestData As clsTypingData In FlgClass
                    ImageOutXlsx(TestData, Index, Book, Lin, Color.White)
                    Lin += 1
                Next

                ImageOutXlsx(Unsolved, IdArray, Book, Lin, Color.Gray)
                Lin += 1
            Else 'uniform judge factor class
                Dim Factor As New clsAlleles(FlgClass, Blank, False)
                Dim Unique() As String = Factor.GetUnique

                Dim F1 As New System.Collections.ArrayList
                Dim F2 As New System.Collections.ArrayList
                For Each TestData As clsTypingData In FlgClass
                    Dim MatchF As Boolean = False

                    For i = 0 To Index.Length - 1
                        ' The loop stops at the first marker where the row shares a character with
                        ' the GetUnique string.
                        If InStrOr(Unique(Index(i)), TestData(Index(i))) Then
                            MatchF = True
                            i = Index.Length
                        End If
                    Next
                    If MatchF Then
                        F1.Add(TestData)
                    Else
                        F2.Add(TestData)
                    End If
                Next

                ' Yellow F1 rows come first, then F2 rows without fill.
                For Each TestData As clsTypingData In F1
                    ImageOutXlsx(TestData, Index, Book, Lin, Color.Yellow)
                    Lin += 1
                Next

                For Each TestData As clsTypingData In F2
                    ImageOutXlsx(TestData, Index, Book, Lin, Color.White)
                    Lin += 1
                Next
            End If

            ' Two empty rows separate sample blocks.
            Lin += 2
        Next
        ' The xlsx sample book has received both output sheets and is closed last.
        Book.CloseBook(True)

        lblMessage.Text = "*** Finish ***"
        lblMessage.Refresh()
    End Sub

    ''' <summary>
    ''' Handles a .xls master with an xlsx-family sample. Book2 (XlsCreator) only probes and reads
    ''' the master. Book (XlsxCreator) probes and reads the sample and receives the output, so the
    ''' writing part matches DataChoiceXlsx.
    ''' </summary>
    Private Sub DataChoiceXls_Xlsx()
        Dim Blank As String
        Dim i, j, IdArray(), Index() As Integer
        Dim Sheet As String
        Dim Book As New AdvanceSoftware.ExcelCreator.Xlsx.XlsxCreator
        Dim Book2 As New ExcelCreator.XlsCreator

        If txtMasterFile.Text = "" Then
            MsgBox("MasterData File is not Selected.")
            Exit Sub
        ElseIf Not System.IO.File.Exists(txtMasterFile.Text) Then
            MsgBox("MasterData File is not Exist.")
            Exit Sub
        End If
        If txtSampleFile.Text = "" Then
            MsgBox("SampleData File is not Selected.")
            Exit Sub
        ElseIf Not System.IO.File.Exists(txtSampleFile.Text) Then
            MsgBox("SampleData File is not Exist.")
            Exit Sub
        End If

        ' Each probe uses the class that matches that file's ending: Book2 for the .xls master,
        ' Book for the sample.
        Book2.OpenBook(txtMasterFile.Text, "")
        i = Book2.SheetNo2(txtMasterSheet.Text)
        Book2.CloseBook(False)
        If i = -1 Then
            MsgBox("MasterData Sheet is not Exist.")
            Exit Sub
        End If
        Book.OpenBook(txtSampleFile.Text, "")
        i = Book.SheetNo2(txtSampleSheet.Text)
        Book.CloseBook(False)
        If i = -1 Then
            MsgBox("SampleData Sheet is not Exist.")
            Exit Sub
        End If

        lblMessage.Text = "Now reading MasterData."
        lblMessage.Refresh()

        ' KeyWord is set on each instance before it opens a book for reading: Book2 here, and Book
        ' before its sample open below.
        Book2.KeyWord = "+***********+"

        Book2.OpenBook(txtMasterFile.Text, "")
        Book2.SheetNo = Book2.SheetNo2(txtMasterSheet.Text)
        Dim Master As New clsTypingDatas(Book2)
        Blank = Master.Blank

        If Master.IsError Then
            lblMessage.Text = "Wide Character in MasterData."
            lblMessage.Refresh()
            Book2.CloseBook(True)
            Exit Sub
        End If
        ' After this close Book2 is not used again; only the Master object carries the master data
        ' forward.
        Book2.CloseBook(True)

        lblMessage.Text = "Now reading SampleData."
        lblMessage.Refresh()

        Book.Keyword = "+***********+"

        Book.OpenBook(txtSampleFile.Text, "")
        Book.SheetNo = Book.SheetNo2(txtSampleSheet.Text)
        Dim Sample As New clsTypingDatasXlsx(Book)

        If Sample.IsError Then
            lblMessage.Text = "Wide Character in SampleData."
            lblMessage.Refresh()
            Book.CloseBook(True)
            Exit Sub
        End If
        ReDim IdArray(Sample.MarkerCount - 1)
        ReDim Index(Sample.MarkerCount - 1)
        For i = 0 To Sample.MarkerCount - 1
            IdArray(i) = i
            ' Master.Column comes from the XlsCreator reader, while Sample comes from the xlsx
            ' reader; the Index array is built the same way regardless.
            Index(i) = Master.Column(Sample(i))
        Next

        ' The master was read by XlsCreator, so IsSSR and SSRtoSymbol handle it, while
        ' SSRtoSymbolXlsx handles the xlsx sample; the clsSSRs table still spans both.
        If IsSSR(Master) Then
            lblMessage.Text = "Now SSR Data Symbolizing."
            lblMessage.Refresh()

            Dim SsrData As clsSSRs

            SsrData = New clsSSRs(Master.Datas, Blank, Index)
            SsrData.Add(Sample.Datas, Blank, IdArray)

            SSRtoSymbol(Master, Blank, SsrData, Index)
            SSRtoSymbolXlsx(Sample, Blank, SsrData, IdArray)

            Sheet = txtSampleSheet.Text & ".allele"

            ' Output sheets go into Book, the open xlsx sample workbook.
            i = Book.SheetNo2(Sheet)
            If i > -1 Then
                Book.DeleteSheet(i, 1)
                Book.AddSheet(1)
                Book.SheetNo = Book.SheetCount - 1
                Book.SheetName = Sheet
            Else
                Book.AddSheet(1)
                Book.SheetNo = Book.SheetCount - 1
                Book.SheetName = Sheet
            End If
            Book.Pos(0, 0).Value = "Master Data"
            Book.Pos(1, 0).Value = Master.Name
            Book.Pos(0, 1).Value = "Version"
            Book.Pos(1, 1).Value = Master.Version
            Book.Pos(0, 2).Value = "Sample Data"
            Book.Pos(1, 2).Value = Sample.Name
            Book.Pos(0, 3).Value = "Version"
            Book.Pos(1, 3).Value = Sample.Version

            Dim Col As Integer = 3
            Dim Row As Integer
            j = 0
            For Each SSR As clsSSR In SsrData.List
                Row = 6

                Book.Pos(Col - 1, Row - 1).Value = Sample(j)
                Row += 1

                For Each i In SSR.Keys
                    Book.Pos(Col - 1, Row - 1).Value = i
                    Book.Pos(Col, Row - 1).Value = SSR(i)
                    Row += 1
                Next
                j += 1
                Col += 2
            Next
        End If

        lblMessage.Text = "Now Working."
        lblMessage.Refresh()

        Sheet = txtSampleSheet.Text & ".rst"

        i = Book.SheetNo2(Sheet)
        If i > -1 Then
            Book.DeleteSheet(i, 1)
            Book.AddSheet(1)
            Book.SheetNo = Book.SheetCount - 1
            Book.SheetName = Sheet
        Else
            Book.AddSheet(1)
            Book.SheetNo = Book.SheetCount - 1
            Book.SheetName = Sheet
        End If
        Book.Pos(0, 0).Value = "Master Data"
        Book.Pos(1, 0).Value = Master.Name
        Book.Pos(0, 1).Value = "Version"
        Book.Pos(1, 1).Value = Master.Version
        Book.Pos(0, 2).Value = "Sample Data"
        Book.Pos(1, 2).Value = Sample.Name
        Book.Pos(0, 3).Value = "Version"
        Book.Pos(1, 3).Value = Sample.Version
        Dim Lin As Integer = 6
        For i = 0 To Sample.MarkerCount - 1
            Book.Pos(i + 2, Lin - 1).Value = Sample(i)
        Next

        Lin += 2

        For Each Image As clsTypingData In Sample.Datas
            Dim Flg() As String
            Dim FlgClass As New System.Collections.ArrayList

            ReDim Flg(Sample.MarkerCount - 1)

            'validate target lines and make judge factors by using per column
            For Each TestData As clsTypingData In Master.Datas
                If MatchTest(Image, TestData, Index, Blank) Then
                    For i = 0 To Index.Length - 1
                        Flg(i) = AddElement(Flg(i), TestData(Index(i)))
                    Next
                    'make judge factors part-factor class
                    FlgClass.Add(TestData)
                End If
            Next

            ' ImageOutXlsx is used because the target is the xlsx sample book, with Color.White
            ' standing for no fill.
            ImageOutXlsx(Image, IdArray, Book, Lin, Color.LightGreen)
            Lin += 1

            'judge the collimation of part-factors
            Dim Unsolved As New clsTypingData("Unsolved")
            If UnsolvedFactor(Image, Flg, Unsolved) Then
                For Each TestData As clsTypingData In FlgClass
                    ImageOutXlsx(TestData, Index, Book, Lin, Color.White)
                    Lin += 1
                Next

                ImageOutXlsx(Unsolved, IdArray, Book, Lin, Color.Gray)
                Lin += 1
            Else 'uniform judge factor class
                Dim Factor As New clsAlleles(FlgClass, Blank, False)
                Dim Unique() As String = Factor.GetUnique

                Dim F1 As New System.Collections.ArrayList
                Dim F2 As New System.Collections.ArrayList
                For Each TestData As clsTypingData In FlgClass
                    Dim MatchF As Boolean = False

                    For i = 0 To Index.Length - 1
                        If InStrOr(Unique(Index(i)), TestData(Index(i))) Then
                            MatchF = True
                            i = Index.Length
                        End If
                    Next
                    If MatchF Then
                        F1.Add(TestData)
                    Else
                        F2.Add(TestData)
                    End If
                Next

                For Each TestData As clsTypingData In F1
                    ImageOutXlsx(TestData, Index, Book, Lin, Color.Yellow)
                    Lin += 1
                Next

                For Each TestData As clsTypingData In F2
                    ImageOutXlsx(TestData, Index, Book, Lin, Color.White)
                    Lin += 1
                Next
            End If

            Lin += 2
        Next
        ' Book holds the sample workbook with the new sheets; Book2 was already closed after the
        ' master read.
        Book.CloseBook(True)

        lblMessage.Text = "*** Finish ***"
        lblMessage.Refresh()
    End Sub

    ''' <summary>
    ''' Handles an xlsx-family master with a .xls sample. Book (XlsxCreator) reads the master, and
    ''' Book2 (XlsCreator) reads the sample and receives the output. The writing part therefore
    ''' matches DataChoice, with Book2 in place of Book.
    ''' </summary>
    Private Sub DataChoiceXlsx_Xls()
        Dim Blank As String
        Dim i, j, IdArray(), Index() As Integer
        Dim Sheet As String
        Dim Book As New AdvanceSoftware.ExcelCreator.Xlsx.XlsxCreator
        Dim Book2 As New ExcelCreator.XlsCreator

        If txtMasterFile.Text = "" Then
            MsgBox("MasterData File is not Selected.")
            Exit Sub
        ElseIf Not System.IO.File.Exists(txtMasterFile.Text) Then
            MsgBox("MasterData File is not Exist.")
            Exit Sub
        End If
        If txtSampleFile.Text = "" Then
            MsgBox("SampleData File is not Selected.")
            Exit Sub
        ElseIf Not System.IO.File.Exists(txtSampleFile.Text) Then
            MsgBox("SampleData File is not Exist.")
            Exit Sub
        End If

        ' The master probe uses Book and the sample probe uses Book2, matching each file's ending.
        Book.OpenBook(txtMasterFile.Text, "")
        i = Book.SheetNo2(txtMasterSheet.Text)
        Book.CloseBook(False)
        If i = -1 Then
            MsgBox("MasterData Sheet is not Exist.")
            Exit Sub
        End If
        Book2.OpenBook(txtSampleFile.Text, "")
        i = Book2.SheetNo2(txtSampleSheet.Text)
        Book2.CloseBook(False)
        If i = -1 Then
            MsgBox("SampleData Sheet is not Exist.")
            Exit Sub
        End If

        lblMessage.Text = "Now reading MasterData."
        lblMessage.Refresh()

        Book.Keyword = "+***********+"

        Book.OpenBook(txtMasterFile.Text, "")
        Book.SheetNo = Book.SheetNo2(txtMasterSheet.Text)
        Dim Master As New clsTypingDatasXlsx(Book)
        Blank = Master.Blank

        If Master.IsError Then
            lblMessage.Text = "Wide Character in MasterData."
            lblMessage.Refresh()
            Book.CloseBook(True)
            Exit Sub
        End If
        Book.CloseBook(True)

        lblMessage.Text = "Now reading SampleData."
        lblMessage.Refresh()

        ' KeyWord is set on Book2 before its sample open, just as Keyword was set on Book before
        ' the master open.
        Book2.KeyWord = "+***********+"

        Book2.OpenBook(txtSampleFile.Text, "")
        Book2.SheetNo = Book2.SheetNo2(txtSampleSheet.Text)
        Dim Sample As New clsTypingDatas(Book2)

        If Sample.IsError Then
            lblMessage.Text = "Wide Character in SampleData."
            lblMessage.Refresh()
            Book2.CloseBook(True)
            Exit Sub
        End If
        ReDim IdArray(Sample.MarkerCount - 1)
        ReDim Index(Sample.MarkerCount - 1)
        For i = 0 To Sample.MarkerCount - 1
            IdArray(i) = i
            Index(i) = Master.Column(Sample(i))
        Next

        ' The master came from the xlsx reader, so IsSSRXlsx decides, and each set is symbolized
        ' by the variant that matches its reader.
        If IsSSRXlsx(Master) Then
            lblMessage.Text = "Now SSR Data Symbolizing."
            lblMessage.Refresh()

            Dim SsrData As clsSSRs

            SsrData = New clsSSRs(Master.Datas, Blank, Index)
            SsrData.Add(Sample.Datas, Blank, IdArray)

            SSRtoSymbolXlsx(Master, Blank, SsrData, Index)
            SSRtoSymbol(Sample, Blank, SsrData, IdArray)

            Sheet = txtSampleSheet.Text & ".allele"

            ' From here on every write goes to Book2, the open .xls sample book.
            i = Book2.SheetNo2(Sheet)
            If i > -1 Then
                Book2.DelSheet(i, 1)
                Book2.AddSheet(1)
                Book2.SheetNo = Book2.SheetCount - 1
                Book2.SheetName = Sheet
            Else
                Book2.AddSheet(1)
                Book2.SheetNo = Book2.SheetCount - 1
                Book2.SheetName = Sheet
            End If
            Book2.Pos(0, 0).Value = "Master Data"
            Book2.Pos(1, 0).Value = Master.Name
            Book2.Pos(0, 1).Value = "Version"
            Book2.Pos(1, 1).Value = Master.Version
            Book2.Pos(0, 2).Value = "Sample Data"
            Book2.Pos(1, 2).Value = Sample.Name
            Book2.Pos(0, 3).Value = "Version"
            Book2.Pos(1, 3).Value = Sample.Version

            Dim Col As Integer = 3
            Dim Row As Integer
            j = 0
            For Each SSR As clsSSR In SsrData.List
                Row = 6

                Book2.Pos(Col - 1, Row - 1).Value = Sample(j)
                Row += 1

                For Each i In SSR.Keys
                    Book2.Pos(Col - 1, Row - 1).Value = i
                    Book2.Pos(Col, Row - 1).Value = SSR(i)
                    Row += 1
                Next
                j += 1
                Col += 2
            Next
        End If

        lblMessage.Text = "Now Working."
        lblMessage.Refresh()

        Sheet = txtSampleSheet.Text & ".rst"

        i = Book2.SheetNo2(Sheet)
        If i > -1 Then
            Book2.DelSheet(i, 1)
            Book2.AddSheet(1)
            Book2.SheetNo = Book2.SheetCount - 1
            Book2.SheetName = Sheet
        Else
            Book2.AddSheet(1)
            Book2.SheetNo = Book2.SheetCount - 1
            Book2.SheetName = Sheet
        End If
        Book2.Pos(0, 0).Value = "Master Data"
        Book2.Pos(1, 0).Value = Master.Name
        Book2.Pos(0, 1).Value = "Version"
        Book2.Pos(1, 1).Value = Master.Version
        Book2.Pos(0, 2).Value = "Sample Data"
        Book2.Pos(1, 2).Value = Sample.Name
        Book2.Pos(0, 3).Value = "Version"
        Book2.Pos(1, 3).Value = Sample.Version
        Dim Lin As Integer = 6
        For i = 0 To Sample.MarkerCount - 1
            Book2.Pos(i + 2, Lin - 1).Value = Sample(i)
        Next

        Lin += 2

        For Each Image As clsTypingData In Sample.Datas
            Dim Flg() As String
            Dim FlgClass As New System.Collections.ArrayList

            ReDim Flg(Sample.MarkerCount - 1)

            'validate target lines and make judge factors by using per column
            For Each TestData As clsTypingData In Master.Datas
                If MatchTest(Image, TestData, Index, Blank) Then
                    For i = 0 To Index.Length - 1
                        Flg(i) = AddElement(Flg(i), TestData(Index(i)))
                    Next
                    'make judge factors part-factor class
                    FlgClass.Add(TestData)
                End If
            Next

            ' ImageOut with palette constants is used because the target is a .xls book.
            ImageOut(Image, IdArray, Book2, Lin, ColorLightGreen)
            Lin += 1

            'judge the collimation of part-factors
            Dim Unsolved As New clsTypingData("Unsolved")
            If UnsolvedFactor(Image, Flg, Unsolved) Then
                For Each TestData As clsTypingData In FlgClass
                    ImageOut(TestData, Index, Book2, Lin, ColorNone)
                    Lin += 1
                Next

                ImageOut(Unsolved, IdArray, Book2, Lin, ColorGray)
                Lin += 1
            Else 'uniform judge factor class
                Dim Factor As New clsAlleles(FlgClass, Blank, False)
                Dim Unique() As String = Factor.GetUnique

                Dim F1 As New System.Collections.ArrayList
                Dim F2 As New System.Collections.ArrayList
                For Each TestData As clsTypingData In FlgClass
                    Dim MatchF As Boolean = False

                    For i = 0 To Index.Length - 1
                        If InStrOr(Unique(Index(i)), TestData(Index(i))) Then
                            MatchF = True
                            i = Index.Length
                        End If
                    Next
                    If MatchF Then
                        F1.Add(TestData)
                    Else
                        F2.Add(TestData)
                    End If
                Next

                For Each TestData As clsTypingData In F1
                    ImageOut(TestData, Index, Book2, Lin, ColorYellow)
                    Lin += 1
                Next

                For Each TestData As clsTypingData In F2
                    ImageOut(TestData, Index, Book2, Lin, ColorNone)
                    Lin += 1
                Next
            End If

            Lin += 2
        Next
        ' This closes the .xls sample book after both output sheets are written.
        Book2.CloseBook(True)

        lblMessage.Text = "*** Finish ***"
        lblMessage.Refresh()
    End Sub

    ''' <summary>
    ''' Looks along row 0 of Data for the first item whose first character differs from Data.Blank.
    ''' A leading digit there means repeat-length data that must be symbolized. Past the last marker
    ''' the data count as symbols.
    ''' </summary>
    Private Function IsSSR(ByVal Data As clsTypingDatas) As Boolean
        Dim EndFlag As Boolean = False
        Dim i, j As Integer
        Dim SSRflag As String

        i = 0
        j = 0
        ' i stays 0, so only the first data row is looked at; j walks the marker positions, and
        ' the loop ends at the first cell that decides.
        Do Until EndFlag Or j >= Data.MarkerCount

            SSRflag = Mid(Data.DataItem(i, j), 1, 1)
            If SSRflag <> Data.Blank Then
                ' Only the first character is tested. Example: 120/124 starts with 1 and counts as
                ' lengths, while a value starting with a letter counts as symbols.
                If IsNumeric(SSRflag) Then
                    IsSSR = True
                Else
                    IsSSR = False
                End If
                EndFlag = True
            Else
                j += 1
            End If
        Loop
    End Function

    ''' <summary>
    ''' Same scan as IsSSR for the xlsx reader's data: row 0 only, the first cell whose first
    ''' character is not Blank, True when that character is numeric.
    ''' </summary>
    Private Function IsSSRXlsx(ByVal Data As clsTypingDatasXlsx) As Boolean
        Dim EndFlag As Boolean = False
        Dim i, j As Integer
        Dim SSRflag As String

        i = 0
        j = 0
        Do Until EndFlag Or j >= Data.MarkerCount

            SSRflag = Mid(Data.DataItem(i, j), 1, 1)
            If SSRflag <> Data.Blank Then
                If IsNumeric(SSRflag) Then
                    IsSSRXlsx = True
                Else
                    IsSSRXlsx = False
                End If
                EndFlag = True
            Else
                j += 1
            End If
        Loop
    End Function

    Public Sub Symbolize(ByRef Master As clsTypingDatas, ByRef Sample As clsTypingDatas)

    End Sub

    Private Sub ImageOut(ByVal Image As clsTypingData, ByVal Index() As Integer, ByVal Xls As ExcelCreator.XlsCreator, ByVal Line As Integer, ByVal CellColor As Integer)
        Dim Col As Integer

        ' ColorNone skips the fill, leaving the row as the new sheet has it.
        If CellColor <> ColorNone Then
            Dim Range As String = Format(Line, "B#:") & Chr(AscW("A") + Index.Length + 2) & Format(Line, "#")
            Xls.Cell(Range).Attr.BackColor = CellColor
        End If

        Col = 2
        Xls.Pos(Col - 1, Line - 1).Value = Image.Name
        Col += 1
        For i = 0 To Index.Length - 1
            Xls.Pos(Col - 1, Line - 1).Value = Image(Index(i))
            Col += 1
        Next
        Xls.Pos(Col - 1, Line - 1).Value = Image.Memo
    End Sub

    ''' <summary>
    ''' Same layout and range arithmetic as ImageOut for XlsxCreator; Color.White is the no-fill
    ''' value here.
    ''' </summary>
    Private Sub ImageOutXlsx(ByVal Image As clsTypingData, ByVal Index() As Integer, ByVal Xlsx As AdvanceSoftware.ExcelCreator.Xlsx.XlsxCreator, ByVal Line As Integer, ByVal CellColor As System.Drawing.Color)
        Dim Col As Integer

        If CellColor <> Color.White Then
            Dim Range As String = Format(Line, "B#:") & Chr(AscW("A") + Index.Length + 2) & Format(Line, "#")
            Xlsx.Cell(Range).Attr.BackColor = CellColor
        End If

        Col = 2
        Xlsx.Pos(Col - 1, Line - 1).Value = Image.Name
        Col += 1
        For i = 0 To Index.Length - 1
            Xlsx.Pos(Col - 1, Line - 1).Value = Image(Index(i))
            Col += 1
        Next
        Xlsx.Pos(Col - 1, Line - 1).Value = Image.Memo
    End Sub

    ''' <summary>
    ''' Compares sample cell i with master cell Index(i) for each marker and stops at the first
    ''' failure. An empty Index gives True, so every master row would then match.
    ''' </summary>
    Private Function MatchTest(ByVal Mix As clsTypingData, ByVal Element As clsTypingData, ByVal Index() As Integer, ByVal Any As String) As Boolean
        Dim FlgOK As Boolean = True
        Dim i As Integer = 0

        Do While i < Index.Length And FlgOK
            If InStrN(Mix(i), Element(Index(i)), Any) Then
                i += 1
            Else
                FlgOK = False
            End If
        Loop

        Return FlgOK
    End Function

    ''' <summary>
    ''' True when every character of Ele, apart from the Any character, occurs somewhere in Mix;
    ''' order and counts are ignored. Example with Mix ab: Ele ba gives True, Ele ac gives False,
    ''' and an empty Ele gives True. Any is compared one character at a time, so it only takes
    ''' effect as a single character.
    ''' </summary>
    Private Function InStrN(ByVal Mix As String, ByVal Ele As String, ByVal Any As String) As Boolean
        Dim FlgOK As Boolean = True
        Dim i As Integer = 1

        Do While FlgOK And i <= Len(Ele)
            Dim Item1 As String = Mid(Ele, i, 1)
            If Item1 <> Any Then
                If InStr(Mix, Item1) = 0 Then
                    FlgOK = False
                End If
            End If
            i += 1
        Loop

        Return FlgOK
    End Function

    ''' <summary>
    ''' True only when Str1 is non-empty and shares at least one character with Str2. Example: Str1
    ''' ac with Str2 bc gives True, and with Str2 bd gives False.
    ''' </summary>
    Private Function InStrOr(ByVal Str1 As String, ByVal Str2 As String) As Boolean
        Dim Flg As Boolean = False
        Dim i As Integer

        If Str1 <> "" Then
            i = 1
            Do While Not Flg And i <= Len(Str2)
                Dim Str3 As String = Mid(Str2, i, 1)
                If InStr(Str1, Str3) > 0 Then
                    Flg = True
                End If
                i += 1
            Loop
            Return Flg
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Appends each character of fact that org lacks, keeping org's characters first. Example: org
    ''' ab and fact bcb give abc. When org is Nothing, the first character of fact starts the
    ''' string.
    ''' </summary>
    Private Function AddElement(ByVal org As String, ByVal fact As String) As String

        Dim i As Integer, t As String
        For i = 1 To Len(fact)
            t = Mid(fact, i, 1)
            If (InStr(org, t)) = 0 Then
                org = org & t
            End If
        Next
        Return org

    End Function

    ''' <summary>
    ''' For each cell position i of org, collects the characters of org(i) missing from solved(i); a
    ''' character repeated in org(i) is appended each time. Returns True if any were found. Cells
    ''' with nothing missing stay Nothing in Item2, which becomes Unsolved's cell list. Positions
    ''' follow org's cell count, so org must not have more cells than solved has entries.
    ''' </summary>
    Private Function UnsolvedFactor(ByVal org As clsTypingData, ByVal solved() As String, ByRef Unsolved As clsTypingData) As Boolean
        Dim i, j As Integer
        Dim Item1 As String
        Dim Item2() As String
        Dim Item3 As String

        ReDim Item2(solved.Length - 1)
        Dim Flg As Boolean = False

        For i = 0 To org.Datas.Count - 1
            Item1 = org(i)
            For j = 1 To Len(Item1)
                Item3 = Mid(Item1, j, 1)
                If (InStr(solved(i), Item3)) = 0 Then
                    Item2(i) &= Item3
                    Flg = True
                End If
            Next
        Next

        Unsolved.Add(Item2)
        Return Flg
    End Function

    ''' <summary>
    ''' Rewrites in place each marker cell named by Index in every row of List. The cell is cut into
    ''' pieces at commas or slashes. A piece equal to Blank is copied, and any other piece is read
    ''' as a length and replaced by SSR1's symbol for it. Example: 120/124 becomes the symbol for
    ''' 120 followed by the symbol for 124.
    ''' </summary>
    Private Sub SSRtoSymbol(ByRef List As clsTypingDatas, ByVal Blank As String, ByVal SSR As clsSSRs, ByVal Index As Integer())
        For Each Line1 As clsTypingData In List.Datas
            For i = 0 To Index.Length - 1
                ' Table entry i belongs to position i of Index, so Index must list markers in
                ' sample order, as both IdArray and the Index built from Sample do.
                Dim SSR1 As clsSSR = SSR.Data(i)
                Dim Item1 As String = Line1(Index(i))
                Dim Len1 As Integer = Len(Item1)
                Dim Loc1 As Integer = 1
                Dim Item2 As String = ""

                Do
                    Dim Loc2 As Integer
                    ' A comma anywhere after Loc1 is taken before any slash, so the pieces of one
                    ' cell are split by a single kind of separator.
                    If InStr(Loc1, Item1, ",") > 0 Then
                        Loc2 = InStr(Loc1, Item1, ",")
                    ElseIf InStr(Loc1, Item1, "/") > 0 Then
                        Loc2 = InStr(Loc1, Item1, "/")
                    Else
                        Loc2 = 0
                    End If
                    Dim Item3 As String
                    If Loc2 > 0 Then
                        Item3 = Mid(Item1, Loc1, Loc2 - Loc1)
                        Loc1 = Loc2 + 1
                    Else
                        ' Last piece: setting Loc1 to 0 ends the loop after this pass, so a cell
                        ' without separators yields exactly one piece.
                        Item3 = Mid(Item1, Loc1, Len1 - Loc1 + 1)
                        Loc1 = 0
                    End If

                    If Item3 = Blank Then
                        Item2 &= Blank
                    Else
                        ' Val reads leading digits and ignores what follows, so 120a gives 120;
                        ' that integer is the length looked up in SSR1.
                        Dim Num As Integer = CInt(Val(Item3))

                        Item2 &= SSR1(Num)
                    End If
                Loop Until Loc1 <= 0
                Line1(Index(i)) = Item2
            Next
        Next
    End Sub

    ''' <summary>
    ''' Same splitting and symbol lookup as SSRtoSymbol, applied to data read by the xlsx reader.
    ''' </summary>
    Private Sub SSRtoSymbolXlsx(ByRef List As clsTypingDatasXlsx, ByVal Blank As String, ByVal SSR As clsSSRs, ByVal Index As Integer())
        For Each Line1 As clsTypingData In List.Datas
            For i = 0 To Index.Length - 1
                Dim SSR1 As clsSSR = SSR.Data(i)
                Dim Item1 As String = Line1(Index(i))
                Dim Len1 As Integer = Len(Item1)
                Dim Loc1 As Integer = 1
                Dim Item2 As String = ""

                Do
                    Dim Loc2 As Integer
                    If InStr(Loc1, Item1, ",") > 0 Then
                        Loc2 = InStr(Loc1, Item1, ",")
                    ElseIf InStr(Loc1, Item1, "/") > 0 Then
                        Loc2 = InStr(Loc1, Item1, "/")
                    Else
                        Loc2 = 0
                    End If
                    Dim Item3 As String
                    If Loc2 > 0 Then
                        Item3 = Mid(Item1, Loc1, Loc2 - Loc1)
                        Loc1 = Loc2 + 1
                    Else
                        Item3 = Mid(Item1, Loc1, Len1 - Loc1 + 1)
                        Loc1 = 0
                    End If

                    If Item3 = Blank Then
                        Item2 &= Blank
                    Else
                        Dim Num As Integer = CInt(Val(Item3))

                        Item2 &= SSR1(Num)
                    End If
                Loop Until Loc1 <= 0
                Line1(Index(i)) = Item2
            Next
        Next
    End Sub

End Class
