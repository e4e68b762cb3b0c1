<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMixAssort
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
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.txtMasterFile = New System.Windows.Forms.TextBox()
        Me.lblMaster = New System.Windows.Forms.Label()
        Me.lblSample = New System.Windows.Forms.Label()
        Me.txtSampleFile = New System.Windows.Forms.TextBox()
        Me.btnReference1 = New System.Windows.Forms.Button()
        Me.btnReference2 = New System.Windows.Forms.Button()
        Me.btnGO = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.txtMasterSheet = New System.Windows.Forms.TextBox()
        Me.txtSampleSheet = New System.Windows.Forms.TextBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.lblFiles = New System.Windows.Forms.Label()
        Me.lblSheets = New System.Windows.Forms.Label()
        Me.LblVersion = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTitle.Font = New System.Drawing.Font("Times New Roman", 36.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(31, 26)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle.Size = New System.Drawing.Size(477, 76)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "MixAssort"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtMasterFile
        '
        Me.txtMasterFile.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMasterFile.Location = New System.Drawing.Point(150, 176)
        Me.txtMasterFile.Name = "txtMasterFile"
        Me.txtMasterFile.Size = New System.Drawing.Size(166, 23)
        Me.txtMasterFile.TabIndex = 3
        '
        'lblMaster
        '
        Me.lblMaster.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMaster.Location = New System.Drawing.Point(35, 176)
        Me.lblMaster.Name = "lblMaster"
        Me.lblMaster.Size = New System.Drawing.Size(109, 23)
        Me.lblMaster.TabIndex = 2
        Me.lblMaster.Text = "Cultivar Data"
        Me.lblMaster.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSample
        '
        Me.lblSample.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSample.Location = New System.Drawing.Point(35, 214)
        Me.lblSample.Name = "lblSample"
        Me.lblSample.Size = New System.Drawing.Size(109, 23)
        Me.lblSample.TabIndex = 6
        Me.lblSample.Text = "Food Data"
        Me.lblSample.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSampleFile
        '
        Me.txtSampleFile.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSampleFile.Location = New System.Drawing.Point(150, 214)
        Me.txtSampleFile.Name = "txtSampleFile"
        Me.txtSampleFile.Size = New System.Drawing.Size(166, 23)
        Me.txtSampleFile.TabIndex = 7
        '
        'btnReference1
        '
        Me.btnReference1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnReference1.Location = New System.Drawing.Point(439, 177)
        Me.btnReference1.Name = "btnReference1"
        Me.btnReference1.Size = New System.Drawing.Size(70, 22)
        Me.btnReference1.TabIndex = 5
        Me.btnReference1.Text = "Select"
        Me.btnReference1.UseVisualStyleBackColor = True
        '
        'btnReference2
        '
        Me.btnReference2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnReference2.Location = New System.Drawing.Point(439, 215)
        Me.btnReference2.Name = "btnReference2"
        Me.btnReference2.Size = New System.Drawing.Size(70, 22)
        Me.btnReference2.TabIndex = 9
        Me.btnReference2.Text = "Select"
        Me.btnReference2.UseVisualStyleBackColor = True
        '
        'btnGO
        '
        Me.btnGO.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGO.Location = New System.Drawing.Point(248, 274)
        Me.btnGO.Name = "btnGO"
        Me.btnGO.Size = New System.Drawing.Size(108, 51)
        Me.btnGO.TabIndex = 14
        Me.btnGO.Text = "GO"
        Me.btnGO.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Location = New System.Drawing.Point(407, 274)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(102, 51)
        Me.btnExit.TabIndex = 15
        Me.btnExit.Text = "Exit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'txtMasterSheet
        '
        Me.txtMasterSheet.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtMasterSheet.Location = New System.Drawing.Point(322, 175)
        Me.txtMasterSheet.Name = "txtMasterSheet"
        Me.txtMasterSheet.Size = New System.Drawing.Size(111, 23)
        Me.txtMasterSheet.TabIndex = 4
        '
        'txtSampleSheet
        '
        Me.txtSampleSheet.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSampleSheet.Location = New System.Drawing.Point(322, 214)
        Me.txtSampleSheet.Name = "txtSampleSheet"
        Me.txtSampleSheet.Size = New System.Drawing.Size(109, 23)
        Me.txtSampleSheet.TabIndex = 8
        '
        'lblMessage
        '
        Me.lblMessage.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMessage.Location = New System.Drawing.Point(35, 274)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(188, 51)
        Me.lblMessage.TabIndex = 16
        '
        'lblFiles
        '
        Me.lblFiles.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblFiles.Location = New System.Drawing.Point(180, 149)
        Me.lblFiles.Name = "lblFiles"
        Me.lblFiles.Size = New System.Drawing.Size(109, 24)
        Me.lblFiles.TabIndex = 17
        Me.lblFiles.Text = "File Name"
        Me.lblFiles.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSheets
        '
        Me.lblSheets.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSheets.Location = New System.Drawing.Point(324, 149)
        Me.lblSheets.Name = "lblSheets"
        Me.lblSheets.Size = New System.Drawing.Size(109, 23)
        Me.lblSheets.TabIndex = 18
        Me.lblSheets.Text = "Sheet Name"
        Me.lblSheets.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblVersion
        '
        Me.LblVersion.AutoSize = True
        Me.LblVersion.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblVersion.Location = New System.Drawing.Point(417, 102)
        Me.LblVersion.Name = "LblVersion"
        Me.LblVersion.Size = New System.Drawing.Size(91, 13)
        Me.LblVersion.TabIndex = 19
        Me.LblVersion.Text = "Version 2.0.0.0"
        '
        'frmMixAssort
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(546, 360)
        Me.Controls.Add(Me.LblVersion)
        Me.Controls.Add(Me.lblSheets)
        Me.Controls.Add(Me.lblFiles)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.txtSampleSheet)
        Me.Controls.Add(Me.txtMasterSheet)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnGO)
        Me.Controls.Add(Me.btnReference2)
        Me.Controls.Add(Me.btnReference1)
        Me.Controls.Add(Me.txtSampleFile)
        Me.Controls.Add(Me.lblSample)
        Me.Controls.Add(Me.lblMaster)
        Me.Controls.Add(Me.txtMasterFile)
        Me.Controls.Add(Me.lblTitle)
        Me.Name = "frmMixAssort"
        Me.Text = "MixAssort-Main"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents txtMasterFile As System.Windows.Forms.TextBox
    Friend WithEvents lblMaster As System.Windows.Forms.Label
    Friend WithEvents lblSample As System.Windows.Forms.Label
    Friend WithEvents txtSampleFile As System.Windows.Forms.TextBox
    Friend WithEvents btnReference1 As System.Windows.Forms.Button
    Friend WithEvents btnReference2 As System.Windows.Forms.Button
    Friend WithEvents btnGO As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents txtMasterSheet As System.Windows.Forms.TextBox
    Friend WithEvents txtSampleSheet As System.Windows.Forms.TextBox
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents lblFiles As System.Windows.Forms.Label
    Friend WithEvents lblSheets As System.Windows.Forms.Label
    Friend WithEvents LblVersion As System.Windows.Forms.Label

End Class
