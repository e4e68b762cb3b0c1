<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSheetSelect
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSheetSelect))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.tvFolders = New System.Windows.Forms.TreeView()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.lvFolder = New System.Windows.Forms.ListView()
        Me.Names = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Sizes = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.IconImage = New System.Windows.Forms.ImageList(Me.components)
        Me.lvSheets = New System.Windows.Forms.ListView()
        Me.pnlCommandArea = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lblSheetName = New System.Windows.Forms.Label()
        Me.lblFilePath = New System.Windows.Forms.Label()
        Me.txtSheetName = New System.Windows.Forms.TextBox()
        Me.txtFilePath = New System.Windows.Forms.TextBox()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.pnlCommandArea.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 461)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(701, 22)
        Me.StatusStrip1.TabIndex = 0
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tvFolders)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlCommandArea)
        Me.SplitContainer1.Size = New System.Drawing.Size(701, 461)
        Me.SplitContainer1.SplitterDistance = 215
        Me.SplitContainer1.TabIndex = 1
        '
        'tvFolders
        '
        Me.tvFolders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvFolders.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tvFolders.ImageIndex = 0
        Me.tvFolders.ImageList = Me.IconImage
        Me.tvFolders.Location = New System.Drawing.Point(0, 0)
        Me.tvFolders.Name = "tvFolders"
        Me.tvFolders.SelectedImageIndex = 0
        Me.tvFolders.Size = New System.Drawing.Size(215, 461)
        Me.tvFolders.TabIndex = 0
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.lvFolder)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.lvSheets)
        Me.SplitContainer2.Size = New System.Drawing.Size(482, 345)
        Me.SplitContainer2.SplitterDistance = 288
        Me.SplitContainer2.TabIndex = 1
        '
        'lvFolder
        '
        Me.lvFolder.AutoArrange = False
        Me.lvFolder.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Names, Me.Sizes})
        Me.lvFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvFolder.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lvFolder.Location = New System.Drawing.Point(0, 0)
        Me.lvFolder.Name = "lvFolder"
        Me.lvFolder.Size = New System.Drawing.Size(288, 345)
        Me.lvFolder.SmallImageList = Me.IconImage
        Me.lvFolder.TabIndex = 0
        Me.lvFolder.UseCompatibleStateImageBehavior = False
        Me.lvFolder.View = System.Windows.Forms.View.Details
        '
        'Names
        '
        Me.Names.Text = "Names"
        Me.Names.Width = 200
        '
        'Sizes
        '
        Me.Sizes.Text = "Sizes"
        Me.Sizes.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'IconImage
        '
        Me.IconImage.ImageStream = CType(resources.GetObject("IconImage.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.IconImage.TransparentColor = System.Drawing.Color.Transparent
        Me.IconImage.Images.SetKeyName(0, "CLSDFOLD.ICO")
        Me.IconImage.Images.SetKeyName(1, "OPENFOLD.ICO")
        Me.IconImage.Images.SetKeyName(2, "FileExcel.ICO")
        Me.IconImage.Images.SetKeyName(3, "FileExcel07.ICO")
        Me.IconImage.Images.SetKeyName(4, "FileOther.ICO")
        Me.IconImage.Images.SetKeyName(5, "Sheet.ICO")
        '
        'lvSheets
        '
        Me.lvSheets.AutoArrange = False
        Me.lvSheets.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvSheets.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lvSheets.Location = New System.Drawing.Point(0, 0)
        Me.lvSheets.Name = "lvSheets"
        Me.lvSheets.Size = New System.Drawing.Size(190, 345)
        Me.lvSheets.SmallImageList = Me.IconImage
        Me.lvSheets.TabIndex = 0
        Me.lvSheets.UseCompatibleStateImageBehavior = False
        Me.lvSheets.View = System.Windows.Forms.View.SmallIcon
        '
        'pnlCommandArea
        '
        Me.pnlCommandArea.Controls.Add(Me.btnCancel)
        Me.pnlCommandArea.Controls.Add(Me.btnOK)
        Me.pnlCommandArea.Controls.Add(Me.lblSheetName)
        Me.pnlCommandArea.Controls.Add(Me.lblFilePath)
        Me.pnlCommandArea.Controls.Add(Me.txtSheetName)
        Me.pnlCommandArea.Controls.Add(Me.txtFilePath)
        Me.pnlCommandArea.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlCommandArea.Location = New System.Drawing.Point(0, 345)
        Me.pnlCommandArea.Name = "pnlCommandArea"
        Me.pnlCommandArea.Size = New System.Drawing.Size(482, 116)
        Me.pnlCommandArea.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(385, 60)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(85, 37)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOK.Location = New System.Drawing.Point(284, 61)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(85, 37)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'lblSheetName
        '
        Me.lblSheetName.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSheetName.AutoSize = True
        Me.lblSheetName.Location = New System.Drawing.Point(15, 60)
        Me.lblSheetName.Name = "lblSheetName"
        Me.lblSheetName.Size = New System.Drawing.Size(115, 12)
        Me.lblSheetName.TabIndex = 3
        Me.lblSheetName.Text = "Selected Sheet Name"
        '
        'lblFilePath
        '
        Me.lblFilePath.AutoSize = True
        Me.lblFilePath.Location = New System.Drawing.Point(15, 15)
        Me.lblFilePath.Name = "lblFilePath"
        Me.lblFilePath.Size = New System.Drawing.Size(105, 12)
        Me.lblFilePath.TabIndex = 2
        Me.lblFilePath.Text = "Selected File Name"
        '
        'txtSheetName
        '
        Me.txtSheetName.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtSheetName.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSheetName.Location = New System.Drawing.Point(17, 75)
        Me.txtSheetName.Name = "txtSheetName"
        Me.txtSheetName.Size = New System.Drawing.Size(212, 23)
        Me.txtSheetName.TabIndex = 1
        '
        'txtFilePath
        '
        Me.txtFilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFilePath.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtFilePath.Location = New System.Drawing.Point(17, 30)
        Me.txtFilePath.Name = "txtFilePath"
        Me.txtFilePath.Size = New System.Drawing.Size(453, 20)
        Me.txtFilePath.TabIndex = 0
        '
        'frmSheetSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(701, 483)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Name = "frmSheetSelect"
        Me.Text = "Sheet Select"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.pnlCommandArea.ResumeLayout(False)
        Me.pnlCommandArea.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlCommandArea As System.Windows.Forms.Panel
    Friend WithEvents tvFolders As System.Windows.Forms.TreeView
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents lvFolder As System.Windows.Forms.ListView
    Friend WithEvents lvSheets As System.Windows.Forms.ListView
    Friend WithEvents lblFilePath As System.Windows.Forms.Label
    Friend WithEvents txtSheetName As System.Windows.Forms.TextBox
    Friend WithEvents txtFilePath As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblSheetName As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Names As System.Windows.Forms.ColumnHeader
    Friend WithEvents Sizes As System.Windows.Forms.ColumnHeader
    Friend WithEvents IconImage As System.Windows.Forms.ImageList

End Class
