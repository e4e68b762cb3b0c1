' A modal picker for a workbook file and one of its sheets. It shows a folder tree built lazily
' from the logical drives, a list of the selected folder's subfolders and files, and a list of the
' chosen workbook's sheets. Selecting a tree node lists that folder. Clicking an .xls or
' newer-format workbook sets the data type, records the path and reads its sheet names through a
' spreadsheet library, and clicking a sheet records its name. The caller opens the form through
' the ShowDialog overload, which can walk the tree toward a preset path, and after OK reads
' FilePath, SheetName and Type.
Imports System.IO

Public Class frmSheetSelect
    ''' <summary>
    ''' Created in Load and used only by the column-click handler, so it is Nothing until the form
    ''' has loaded.
    ''' </summary>
    Private sorter As FileSorter
    Private _FilePath As String = ""
    Private _SheetName As String = ""
    ''' <summary>
    ''' Only lvSheets_Setup changes this. It starts as Invalid, so OK is refused until the user has
    ''' clicked a workbook in the file list.
    ''' </summary>
    Private _Type As DataType = DataType.Invalid

    Public ReadOnly Property FilePath As String
        Get
            Return _FilePath
        End Get
    End Property

    Public ReadOnly Property SheetName As String
        Get
            Return _SheetName
        End Get
    End Property

    Public ReadOnly Property Type As DataType
        Get
            Return _Type
        End Get
    End Property

    Private Sub frmSheetSelect_Load(sender As Object, e As EventArgs) _
         Handles MyBase.Load
        ' The sorter is bound to lvFolder here, so column sorting depends on Load having run. The
        ' results start empty where they are declared, since Load runs inside ShowDialog, after
        ' the preset path and sheet have been stored.
        Me.sorter = New FileSorter(Me.lvFolder)
    End Sub

    Public Overloads Function ShowDialog(ByVal FilePath As String, _
                                          ByVal SheetName As String) As DialogResult
        ' Drives must be listed first: this selects drive C (or Mono's root), and its AfterSelect
        ' fills the tree children and file list that the path walk below searches from.
        ShowDriveNodes()
        Me.txtFilePath.Text = FilePath
        Me.txtSheetName.Text = SheetName
        ' The text boxes always show the preset values, but the fields take them only when the
        ' walk succeeds, so otherwise FilePath and SheetName stay empty. Because And does not
        ' short-circuit, SelectedFile runs even for an empty path and returns False there.
        If (FilePath <> "") And (SelectedFile(FilePath)) Then
            Me._FilePath = Me.txtFilePath.Text
            Me._SheetName = Me.txtSheetName.Text
        End If
        Return MyBase.ShowDialog()
    End Function

#Region "Folder List View"
    ''' <summary>
    ''' ドライブ一覧を設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowDriveNodes()
        Dim a_DriveArray As String() = Directory.GetLogicalDrives()
        For Each a_Drive As String In a_DriveArray
            ' "C:\" becomes the node text "C:", so FullPath gives paths like "C:\Users". Callers
            ' append "\" because "C:" alone means the current directory on drive C. Mono's "/"
            ' becomes "", so its paths start "\", the root under MONO_IOMAP=all.
            Dim a_TreeNode As New TreeNode(a_Drive.Replace(Path.DirectorySeparatorChar, ""), ItemImage.ClosedFolder, ItemImage.OpenFolder)
            Me.tvFolders.Nodes.Add(a_TreeNode)
            ' Drive C, or Mono's root "/", is preselected. Setting SelectedNode raises AfterSelect,
            ' which loads its subfolders and file list. With neither, nothing is selected.
            If a_Drive.Substring(0, 1) = "C" Or a_Drive = Path.DirectorySeparatorChar Then
                Me.tvFolders.SelectedNode = a_TreeNode
                a_TreeNode.Collapse()
            End If
        Next
    End Sub

    ''' <summary>
    ''' サブノード追加
    ''' </summary>
    ''' <param name="ParentNode"></param>
    ''' <remarks></remarks>
    Private Sub AddSubNodes(ByVal ParentNode As TreeNode)
        Dim a_DirInf As DirectoryInfo
        Dim a_TreeNode As TreeNode
        ' Any error, such as a denied or unready drive, is swallowed, so the node keeps whatever
        ' children were added before it. The For Each collection is read once before the loop, so
        ' reusing a_DirInf as the loop variable does not disturb the scan.
        Try
            'ノードの上からTreeView を配置したフォルダのフォルダをトレース
            a_DirInf = New DirectoryInfo(ParentNode.FullPath & "\")

            'サブフォルダの走査
            For Each a_DirInf In a_DirInf.GetDirectories
                ' Children are bare name nodes; their own subfolders are read only later, when
                ' AfterSelect or FolderSelect finds them childless.
                a_TreeNode = New TreeNode(a_DirInf.Name, ItemImage.ClosedFolder, ItemImage.OpenFolder)
                ParentNode.Nodes.Add(a_TreeNode)
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' 既制約ファイルの選択
    ''' </summary>
    ''' <param name="Path">ファイルパス</param>
    ''' <remarks></remarks>
    Private Function SelectedFile(ByVal Path As String) As Boolean
        ' For "C:\Data\book.xls", Split gives {"C:", "Data", "book.xls"}, and the loop runs for i
        ' = 0 and 1, selecting drive node "C:" and then folder node "Data". Each selection
        ' refreshes the file list. A failed step ends the loop with False as the result, and an
        ' empty path returns the function's default False.
        Dim Targets As String() = Split(Path, "\", -1, CompareMethod.Text)
        If (Path <> "") And (Targets.Length > 0) Then
            Dim i As Integer = 0
            SelectedFile = True

            While i < Targets.Length - 1 And SelectedFile = True
                If i = 0 Then
                    SelectedFile = DriveSelect(Targets(i))
                ElseIf i = Targets.Length - 1 Then
                    SelectedFile = FileSelect(Targets(i))
                Else
                    SelectedFile = FolderSelect(Targets(i))
                End If
                i += 1
            End While
        End If
    End Function
    ''' <summary>
    ''' ドライブの選択
    ''' </summary>
    ''' <param name="Item"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function DriveSelect(ByVal Item As String) As Boolean
        ' The search starts at the currently selected node and moves only through later siblings,
        ' so only drives at or after the preselected one can match. With nothing selected or no
        ' match, the result stays False and the selection is unchanged.
        Dim a_Node As TreeNode = Me.tvFolders.SelectedNode
        Try
            'ドライブの一覧を船に確認する。
            While (IsNothing(a_Node) = False) AndAlso (a_Node.Text <> Item)
                a_Node = a_Node.NextNode
            End While

            'ドライブの一覧にあった場合
            If IsNothing(a_Node) = False Then
                ' Setting SelectedNode raises AfterSelect, which loads the drive's folders that
                ' FolderSelect then searches.
                tvFolders.SelectedNode = a_Node
                DriveSelect = True
            End If

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            DriveSelect = False
        End Try

    End Function
    ''' <summary>
    ''' フォルダ―の選択
    ''' </summary>
    ''' <param name="Item"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FolderSelect(ByVal Item As String) As Boolean
        Dim a_Node As TreeNode = Me.tvFolders.SelectedNode
        ' AfterSelect normally loaded the children already; a folder found empty or unreadable
        ' then is scanned once more here before searching.
        If a_Node.GetNodeCount(False) = 0 Then
            'フォルダのサブフォルダを追加する。
            AddSubNodes(a_Node)
        End If
        'フォルダの初めのフォルダを選択する
        a_Node = a_Node.FirstNode
        Try
            'サブフォルダの走査
            While (IsNothing(a_Node) = False) AndAlso (a_Node.Text <> Item)
                a_Node = a_Node.NextNode
            End While

            'フォルダの一覧にあった場合
            If IsNothing(a_Node) = False Then
                ' The match is by exact node text, and selecting it raises AfterSelect, making
                ' this node the parent for the next path segment.
                tvFolders.SelectedNode = a_Node
                FolderSelect = True
            End If

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            FolderSelect = False
        End Try

    End Function
    ''' <summary>
    ''' ファイルの選択
    ''' </summary>
    ''' <param name="Target"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FileSelect(ByVal Target As String) As Boolean
        ' Items(key) looks up the Name that ListFolderItems gives only to file items, so folders
        ' never match, and a missing key yields Nothing and False. Setting Selected does not raise
        ' Click, so the type and sheet list are left as they are.
        Dim a_Item As ListViewItem = Me.lvFolder.Items(Target)
        If IsNothing(a_Item) = False Then
            a_Item.Selected = True
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' ディレクトリー選択
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tvFolders_AfterSelect(sender As Object, _
                                      e As TreeViewEventArgs) _
         Handles tvFolders.AfterSelect
        ' Only a childless node is scanned, so a node is loaded once unless it has no subfolders,
        ' in which case every selection scans it again.
        If e.Node.GetNodeCount(False) = 0 Then
            'フォルダのサブフォルダを追加する。
            AddSubNodes(e.Node)
        End If

        'フォルダーリストを表示する。
        ListFolderItems(e.Node.FullPath)

        'フォルダー名をステータスバーに表示する。
        Me.ToolStripStatusLabel1.Text = e.Node.FullPath

    End Sub

#End Region

#Region "File List View"
    ''' <summary>
    ''' フォルダ情報を設定する
    ''' </summary>
    ''' <param name="FolderName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetFolderProperty(ByVal FolderName As String) As FolderProperty
        ' Recursively totals files, bytes and nested folders into the function's own return value.
        ' For a folder with files of 100 and 200 bytes plus one subfolder holding a 50-byte file,
        ' Size is 350, FileCount 3 and FolderCount 1. An UnauthorizedAccessException keeps the
        ' totals gathered so far, and a denied subfolder still adds its partial counts to its
        ' parent; other exceptions propagate.
        Dim a_DirInf As New DirectoryInfo(FolderName)
        Dim a_File As FileInfo
        Dim a_SubDir As DirectoryInfo
        Dim a_FolderProperty As FolderProperty

        Try
            'フォルダ内のファイルを走査し、サイズを加算する。
            For Each a_File In a_DirInf.GetFiles()
                GetFolderProperty.Size += a_File.Length
                GetFolderProperty.FileCount += 1
            Next
            'フォルダ―にあるフォルダーの走査
            For Each a_SubDir In a_DirInf.GetDirectories()
                a_FolderProperty = GetFolderProperty(a_SubDir.FullName)
                GetFolderProperty.Size += a_FolderProperty.Size
                GetFolderProperty.FileCount += a_FolderProperty.FileCount
                ' Each subfolder counts itself plus every folder beneath it.
                GetFolderProperty.FolderCount += (1 + a_FolderProperty.FolderCount)
            Next
        Catch ex As UnauthorizedAccessException

        End Try
    End Function
    ''' <summary>
    ''' フォルダ内のファイル一覧を表示
    ''' </summary>
    ''' <param name="FolderPath">フォルダパス</param>
    ''' <remarks></remarks>
    Private Sub ListFolderItems(ByVal FolderPath As String)
        Dim a_DirInf As New DirectoryInfo(FolderPath & "\") 'オブジェクト生成
        Dim a_SubDir As DirectoryInfo
        Dim a_File As FileInfo
        Dim a_ListItem As ListViewItem
        Dim ExcelFile As ItemImage

        'リストビュー更新を開始
        Me.lvFolder.BeginUpdate()
        'リストビューの全てのアイテムを除去する。
        Me.lvFolder.Items.Clear()

        'リストビュー表示更新

        ' A denied, vanished or unready folder leaves the list with what was read before the
        ' error.
        Try
            'フォルダ内のディレクトリを走査する。
            For Each a_SubDir In a_DirInf.GetDirectories()
                ' Folders come first and get an empty size column; they get no Name key, so
                ' FileSelect finds only files.
                a_ListItem = New ListViewItem(a_SubDir.Name, ItemImage.ClosedFolder)
                a_ListItem.SubItems.Add("")
                Me.lvFolder.Items.Add(a_ListItem)
            Next
            'フォルダー内のファイルを走査する。
            For Each a_File In a_DirInf.GetFiles()
                ' Extensions compare in lower case, so "BOOK.XLSX" counts as a newer-format
                ' workbook. The image index chosen here is what lvSheets_Setup and the
                ' double-click handler later read back as the file kind.
                Select Case a_File.Extension.ToLower()
                    Case ".xls"
                        ExcelFile = ItemImage.FileExcel
                    Case ".xlsb", ".xlsm", ".xlsx"
                        ExcelFile = ItemImage.FileExcel07
                    Case Else
                        ExcelFile = ItemImage.FileOther
                End Select
                a_ListItem = New ListViewItem(a_File.Name, ExcelFile)
                ' The name is the item's key, by which FileSelect finds it.
                a_ListItem.Name = a_File.Name
                ' Whole kilobytes by integer division: 1,500 bytes shows "1 KB", 500 bytes "0 KB",
                ' and 2,500,000 bytes "2,441 KB".
                a_ListItem.SubItems.Add(Format(a_File.Length \ 1024, "#,0") & " KB")
                Me.lvFolder.Items.Add(a_ListItem)
            Next
        Catch ex As Exception
        End Try

        'リストビュー操作を終了
        Me.lvFolder.EndUpdate()

    End Sub

    Private Sub lvFolder_Click(sender As Object, e As EventArgs) Handles lvFolder.Click
        ' Every single click re-evaluates the type, so clicking a folder disables the sheet list
        ' and resets the type to Invalid.
        lvSheets_Setup()
    End Sub
    ''' <summary>
    ''' Sorting is done by the FileSorter bound in Load; drawing is suspended around it so the list
    ''' redraws once.
    ''' </summary>
    Private Sub lvFolder_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvFolder.ColumnClick
        'リストビュー描画を停止する。
        Me.lvFolder.BeginUpdate()
        'Sortする。
        Me.sorter.Execute(e.Column)
        'リストビューを描画する。
        Me.lvFolder.EndUpdate()
    End Sub

    Private Sub lvFolder_DoubleClick(sender As Object, e As EventArgs) Handles lvFolder.DoubleClick
        ' Dispatches on the image index set by ListFolderItems. A folder item is opened by finding
        ' the tree child with the same text under the selected node and selecting it, which
        ' relists through AfterSelect.
        Select Case CType(Me.lvFolder.SelectedItems(0).ImageIndex, ItemImage)

            Case ItemImage.ClosedFolder, ItemImage.OpenFolder
                Try
                    'ノードの上からTreeView を配置したフォルダのフォルダをトレース
                    Dim a_Node As TreeNode = tvFolders.SelectedNode.FirstNode

                    'サブフォルダの走査
                    While (IsNothing(a_Node) = False) AndAlso _
                            (a_Node.Text <> Me.lvFolder.SelectedItems(0).Text)
                        a_Node = a_Node.NextNode
                    End While

                    'フォルダの一覧にあった場合
                    If IsNothing(a_Node) = False Then tvFolders.SelectedNode = a_Node

                Catch ex As Exception

                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)

                End Try

            ' The click that precedes a double click has already run this, so the sheet names are
            ' read a second time.
            Case ItemImage.FileExcel, ItemImage.FileExcel07
                lvSheets_Setup()

        End Select

    End Sub

#End Region

#Region "ListSheet List View"
    Private Sub lvSheets_Setup()
        ' The image index serves as the file kind. _Type must be set before ListSheetItems below,
        ' because that method chooses its reader by it.
        Dim a_Type As ItemImage = Me.lvFolder.SelectedItems(0).ImageIndex
        Select Case a_Type
            Case ItemImage.ClosedFolder, ItemImage.OpenFolder
                Me.lvSheets.Enabled = False
                _Type = DataType.Invalid
            Case ItemImage.FileOther
                Me.lvSheets.Enabled = False
                _Type = DataType.Other
            Case ItemImage.FileExcel
                Me.lvSheets.Enabled = True
                _Type = DataType.Excel
            Case ItemImage.FileExcel07
                Me.lvSheets.Enabled = True
                _Type = DataType.Excel7
            Case Else
                Me.lvSheets.Enabled = False
                _Type = DataType.Invalid
        End Select

        ' The sheet list is emptied for every kind. After choosing a folder or another file,
        ' FilePath and SheetName keep the previous workbook's values, but _Type no longer lets OK
        ' pass.
        Me.lvSheets.BeginUpdate()
        Me.lvSheets.Items.Clear()
        Me.lvSheets.EndUpdate()

        If (a_Type = ItemImage.FileExcel) Or _
                (a_Type = ItemImage.FileExcel07) Then

            ' Node "C:\Data" and item "book.xls" give "C:\Data\book.xls". The path is compared
            ' with the text box before being written to it, which tells a new book from a re-click
            ' on the same one.
            Dim a_FilePath As String = Me.tvFolders.SelectedNode.FullPath & "\" & _
                Me.lvFolder.SelectedItems(0).Text
            ' A sheet chosen in another book does not carry over to this one.
            If Me.txtFilePath.Text <> a_FilePath Then
                Me.txtSheetName.Text = ""
                Me._SheetName = ""
            End If
            ListSheetItems(a_FilePath)
            'フォルダー名をステータスバーに表示する。
            Me.ToolStripStatusLabel1.Text = a_FilePath
            Me.txtFilePath.Text = a_FilePath
            Me._FilePath = a_FilePath
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' The check reads the text boxes, which lvSheets_Setup and lvSheetsSelect keep equal to
        ' the fields the caller reads. Any type other than the two Excel kinds is refused first,
        ' so a preset path alone never passes.
        Select Case Me._Type
            Case DataType.Excel, DataType.Excel7
                If (Me.txtFilePath.Text = "") Or (Me.txtSheetName.Text = "") Then
                    MsgBox("Please Select DataSheet.")
                    Exit Sub
                End If
            Case Else
                MsgBox("Please Select Excel Data.")
                Exit Sub
        End Select

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub ListSheetItems(ByVal FilePath As String)

        'リストビュー更新を開始
        Me.lvSheets.BeginUpdate()
        'リストビューの全てのアイテムを除去する。
        Me.lvSheets.Items.Clear()

        'リストビュー表示更新

        Select Case _Type
            ' Old-format books use one reader class and newer formats another, handled alike.
            ' ReadBook's result counts as opened when not negative; sheet names are then listed by
            ' index from 0 to SheetCount - 1 and the book is closed. A negative result, or any
            ' other _Type, leaves the list empty.
            Case DataType.Excel
                Dim a_Xls As New ExcelCreator.XlsCreator
                Dim a_book As Integer = 0
                Dim a_sheet As Integer = 0
                Dim a_Item As ListViewItem

                With a_Xls
                    'ブックを開く
                    a_book = .ReadBook(FilePath)

                    If a_book >= 0 Then

                        For a_sheet = 0 To .SheetCount - 1

                            a_Item = New ListViewItem( _
                                            .SheetName2(a_sheet), ItemImage.Sheet)
                            Me.lvSheets.Items.Add(a_Item)
                        Next a_sheet

                        'ブックを閉じる
                        .CloseBook(False)
                    End If
                End With

            Case DataType.Excel7
                Dim a_Xls As New AdvanceSoftware.ExcelCreator.Xlsx.XlsxCreator
                Dim a_book As Integer = 0
                Dim a_sheet As Integer = 0
                Dim a_Item As ListViewItem

                With a_Xls
                    'ブックを開く
                    a_book = .ReadBook(FilePath)

                    If a_book >= 0 Then

                        For a_sheet = 0 To .SheetCount - 1

                            a_Item = New ListViewItem( _
                                            .SheetName2(a_sheet), ItemImage.Sheet)
                            Me.lvSheets.Items.Add(a_Item)
                        Next a_sheet

                        'ブックを閉じる
                        .CloseBook(False)
                    End If
                End With
        End Select

        Me.lvSheets.EndUpdate()
    End Sub
    Private Sub lvSheetsSelect()
        ' With no selection, as when ItemSelectionChanged reports an item being deselected, the
        ' earlier sheet name is kept.
        If Me.lvSheets.SelectedItems.Count > 0 Then
            Me.txtSheetName.Text = Me.lvSheets.SelectedItems(0).Text
            Me._SheetName = Me.txtSheetName.Text
        End If
    End Sub

    Private Sub lvSheets_Click(sender As Object, e As EventArgs) Handles lvSheets.Click
        lvSheetsSelect()
    End Sub

    Private Sub lvSheets_DoubleClick(sender As Object, e As EventArgs) Handles lvSheets.DoubleClick
        lvSheetsSelect()
    End Sub

    ''' <summary>
    ''' Selection changes made with the keyboard also reach lvSheetsSelect through this handler, not
    ''' only clicks.
    ''' </summary>
    Private Sub lvSheets_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles lvSheets.ItemSelectionChanged
        lvSheetsSelect()
    End Sub

#End Region

End Class
