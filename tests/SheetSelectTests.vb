Imports System.IO
Imports System.Reflection

Public Class SheetSelectTests
    ''' <summary>Raises a control's protected On... event method, as a click on it does.</summary>
    Private Shared Sub Raise(ByVal Target As Control, ByVal Name As String, ByVal Args As EventArgs)
        Target.GetType().GetMethod(Name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Target, {Args})
    End Sub

    ''' <summary>Selects the tree's nodes from the root down to Folder, as clicks on them do.</summary>
    Private Shared Sub OpenFolder(ByVal Dialog As Form, ByVal Folder As String)
        Dim Tree As TreeView = Find(Of TreeView)(Dialog, "tvFolders")
        Dim Node As TreeNode = Tree.Nodes(0)
        Tree.SelectedNode = Node
        For Each Part As String In Folder.Split({"/"c}, StringSplitOptions.RemoveEmptyEntries)
            Node = Node.Nodes.Cast(Of TreeNode)().First(Function(Child) Child.Text = Part)
            Tree.SelectedNode = Node
        Next
    End Sub

    ''' <summary>Presses a Select button of the main form and lets Act work the dialog it opens.</summary>
    Private Shared Sub WithDialog(ByVal Main As frmMixAssort, ByVal Button As String, ByVal Act As Action(Of Form))
        Dim Failure As Exception = Nothing
        Dim Timer As New Timer With {.Interval = 50}
        AddHandler Timer.Tick,
            Sub()
                Dim Dialog As Form = Application.OpenForms.OfType(Of frmSheetSelect)().FirstOrDefault()
                If Dialog Is Nothing OrElse Not Dialog.Visible Then Return
                Timer.Stop()
                Try
                    Act(Dialog)
                Catch ex As Exception
                    Failure = ex
                    Dialog.Close()
                End Try
            End Sub
        Timer.Start()
        Find(Of Button)(Main, Button).PerformClick()
        Timer.Dispose()
        If Failure IsNot Nothing Then Throw New Exception("In the dialog", Failure)
    End Sub

    ''' <summary>Presses OK, closing the message box of a refusal, and returns the dialog's result.</summary>
    Private Shared Function PressOK(ByVal Dialog As Form) As DialogResult
        Dim Closer As New Timer With {.Interval = 50}
        AddHandler Closer.Tick, Sub()
                                    For Each Open As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                        If Open.GetType().Name.Contains("MessageBox") Then Open.Close()
                                    Next
                                End Sub
        Closer.Start()
        Find(Of Button)(Dialog, "btnOK").PerformClick()
        Closer.Dispose()
        Return Dialog.DialogResult
    End Function

    ''' <summary>Selects a book of the file list and clicks it.</summary>
    Private Shared Sub ClickBook(ByVal Dialog As Form, ByVal Name As String)
        Dim Files As ListView = Find(Of ListView)(Dialog, "lvFolder")
        For Each Item As ListViewItem In Files.Items
            Item.Selected = Item.Text = Name
        Next
        Raise(Files, "OnClick", EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub SelectPutsTheChosenBookAndSheetIntoTheMainForm()
        Dim Folder As String = NewFolder()
        WriteTyping(Path.Combine(Folder, "foods.xls"), "Foods", {"M1"})
        WriteTyping(Path.Combine(Folder, "cultivars.xls"), "Cultivars", {"M1"})
        Dim Book = OpenBook(Path.Combine(Folder, "foods.xls"))
        Book.CreateSheet("Spare")
        Using Stream As New FileStream(Path.Combine(Folder, "foods.xls"), FileMode.Create)
            Book.Write(Stream)
        End Using

        Using Main As New frmMixAssort
            Main.Show()
            WithDialog(Main, "btnReference2",
                Sub(Dialog)
                    ' OK before a book is chosen is refused and the dialog stays open.
                    Assert.Equal(DialogResult.None, PressOK(Dialog))
                    OpenFolder(Dialog, Folder)
                    ClickBook(Dialog, "foods.xls")
                    Dim Sheets As ListView = Find(Of ListView)(Dialog, "lvSheets")
                    Assert.Equal({"Foods", "Spare"}, Sheets.Items.Cast(Of ListViewItem)().Select(Function(Item) Item.Text))
                    Sheets.Items(1).Selected = True
                    ' Another book does not keep the sheet chosen in this one.
                    ClickBook(Dialog, "cultivars.xls")
                    Assert.Equal("", Find(Of TextBox)(Dialog, "txtSheetName").Text)
                    ClickBook(Dialog, "foods.xls")
                    Sheets.Items(1).Selected = True
                    Assert.Equal(DialogResult.OK, PressOK(Dialog))
                End Sub)
            Assert.Equal(Folder.Replace("/", "\") & "\foods.xls", Find(Of TextBox)(Main, "txtSampleFile").Text)
            Assert.Equal("Spare", Find(Of TextBox)(Main, "txtSampleSheet").Text)
            ' Select again opens at the folder of the book in the field, keeps the book and sheet,
            ' and a click on the same book keeps the sheet for OK.
            WithDialog(Main, "btnReference2",
                Sub(Dialog)
                    Assert.Contains("foods.xls", Find(Of ListView)(Dialog, "lvFolder").Items.Cast(Of ListViewItem)().Select(Function(Item) Item.Text))
                    Assert.Equal({Folder.Replace("/", "\") & "\foods.xls", "Spare"}, {CType(Dialog, frmSheetSelect).FilePath, CType(Dialog, frmSheetSelect).SheetName})
                    ClickBook(Dialog, "foods.xls")
                    Assert.Equal(DialogResult.OK, PressOK(Dialog))
                End Sub)
            Assert.Equal("Spare", Find(Of TextBox)(Main, "txtSampleSheet").Text)
        End Using
    End Sub

    <Fact>
    Public Sub AClickOnSizesSortsFoldersFirstThenFilesBySizeAndASecondClickReverses()
        Dim Folder As String = NewFolder()
        Directory.CreateDirectory(Path.Combine(Folder, "sub"))
        File.WriteAllBytes(Path.Combine(Folder, "big.txt"), New Byte(3 * 1024) {})
        File.WriteAllBytes(Path.Combine(Folder, "mid.txt"), New Byte(1500) {})
        File.WriteAllBytes(Path.Combine(Folder, "small.txt"), New Byte(10) {})

        Using Main As New frmMixAssort
            Main.Show()
            WithDialog(Main, "btnReference1",
                Sub(Dialog)
                    OpenFolder(Dialog, Folder)
                    Dim Files As ListView = Find(Of ListView)(Dialog, "lvFolder")
                    Dim Names As Func(Of String()) = Function() Files.Items.Cast(Of ListViewItem)().Select(Function(Item) Item.Text).ToArray()
                    Raise(Files, "OnColumnClick", New ColumnClickEventArgs(1))
                    Assert.Equal({"sub", "small.txt", "mid.txt", "big.txt"}, Names())
                    Raise(Files, "OnColumnClick", New ColumnClickEventArgs(1))
                    Assert.Equal({"big.txt", "mid.txt", "small.txt", "sub"}, Names())
                    ' A folder that is gone by the time it is opened lists nothing.
                    Directory.Delete(Path.Combine(Folder, "sub"))
                    OpenFolder(Dialog, Folder & "/sub")
                    Assert.Empty(Names())
                    Find(Of Button)(Dialog, "btnCancel").PerformClick()
                End Sub)
        End Using
    End Sub
End Class
