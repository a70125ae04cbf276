<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.cmdScan = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblCueStruct = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblCueCount = New System.Windows.Forms.Label()
        Me.txtOutput = New System.Windows.Forms.TextBox()
        Me.chkBinNames = New System.Windows.Forms.CheckBox()
        Me.chkCueNames = New System.Windows.Forms.CheckBox()
        Me.chkCuesExist = New System.Windows.Forms.CheckBox()
        Me.chkBinsExist = New System.Windows.Forms.CheckBox()
        Me.chkFixBinNames = New System.Windows.Forms.CheckBox()
        Me.chkFixCueNames = New System.Windows.Forms.CheckBox()
        Me.chkFixCueReferenceFolderBins = New System.Windows.Forms.CheckBox()
        Me.chkFixCuesExist = New System.Windows.Forms.CheckBox()
        Me.chkMoveFiles = New System.Windows.Forms.CheckBox()
        Me.cmbMoveFiles = New System.Windows.Forms.ComboBox()
        Me.chkFixMoveFiles = New System.Windows.Forms.CheckBox()
        Me.cmbCueFiles = New System.Windows.Forms.ComboBox()
        Me.chkCreateDummyCues = New System.Windows.Forms.CheckBox()
        Me.chkUnreferencedBins = New System.Windows.Forms.CheckBox()
        Me.chkCueReferenceFolderBins = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(25, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Cue Folder Path"
        '
        'txtPath
        '
        Me.txtPath.Enabled = False
        Me.txtPath.Location = New System.Drawing.Point(122, 23)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(437, 20)
        Me.txtPath.TabIndex = 1
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Location = New System.Drawing.Point(578, 23)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(75, 23)
        Me.cmdBrowse.TabIndex = 2
        Me.cmdBrowse.Text = "Browse"
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'cmdScan
        '
        Me.cmdScan.Enabled = False
        Me.cmdScan.Location = New System.Drawing.Point(602, 234)
        Me.cmdScan.Name = "cmdScan"
        Me.cmdScan.Size = New System.Drawing.Size(75, 23)
        Me.cmdScan.TabIndex = 18
        Me.cmdScan.Text = "Scan Files"
        Me.cmdScan.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(28, 107)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Cue Structure:"
        '
        'lblCueStruct
        '
        Me.lblCueStruct.AutoSize = True
        Me.lblCueStruct.Location = New System.Drawing.Point(119, 107)
        Me.lblCueStruct.Name = "lblCueStruct"
        Me.lblCueStruct.Size = New System.Drawing.Size(19, 13)
        Me.lblCueStruct.TabIndex = 5
        Me.lblCueStruct.Text = "<>"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(31, 134)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Count:"
        '
        'lblCueCount
        '
        Me.lblCueCount.AutoSize = True
        Me.lblCueCount.Location = New System.Drawing.Point(119, 134)
        Me.lblCueCount.Name = "lblCueCount"
        Me.lblCueCount.Size = New System.Drawing.Size(19, 13)
        Me.lblCueCount.TabIndex = 7
        Me.lblCueCount.Text = "<>"
        '
        'txtOutput
        '
        Me.txtOutput.Location = New System.Drawing.Point(12, 264)
        Me.txtOutput.MaxLength = 32767000
        Me.txtOutput.Multiline = True
        Me.txtOutput.Name = "txtOutput"
        Me.txtOutput.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtOutput.Size = New System.Drawing.Size(796, 246)
        Me.txtOutput.TabIndex = 19
        Me.txtOutput.WordWrap = False
        '
        'chkBinNames
        '
        Me.chkBinNames.AutoSize = True
        Me.chkBinNames.Location = New System.Drawing.Point(326, 106)
        Me.chkBinNames.Name = "chkBinNames"
        Me.chkBinNames.Size = New System.Drawing.Size(176, 17)
        Me.chkBinNames.TabIndex = 6
        Me.chkBinNames.Text = "Bin Files Match Folder Name (F)"
        Me.chkBinNames.UseVisualStyleBackColor = True
        '
        'chkCueNames
        '
        Me.chkCueNames.AutoSize = True
        Me.chkCueNames.Location = New System.Drawing.Point(326, 129)
        Me.chkCueNames.Name = "chkCueNames"
        Me.chkCueNames.Size = New System.Drawing.Size(180, 17)
        Me.chkCueNames.TabIndex = 8
        Me.chkCueNames.Text = "Cue Files Match Folder Name (F)"
        Me.chkCueNames.UseVisualStyleBackColor = True
        '
        'chkCuesExist
        '
        Me.chkCuesExist.AutoSize = True
        Me.chkCuesExist.Location = New System.Drawing.Point(326, 173)
        Me.chkCuesExist.Name = "chkCuesExist"
        Me.chkCuesExist.Size = New System.Drawing.Size(122, 17)
        Me.chkCuesExist.TabIndex = 12
        Me.chkCuesExist.Text = "Missing Cue Files (F)"
        Me.chkCuesExist.UseVisualStyleBackColor = True
        '
        'chkBinsExist
        '
        Me.chkBinsExist.AutoSize = True
        Me.chkBinsExist.Location = New System.Drawing.Point(326, 194)
        Me.chkBinsExist.Name = "chkBinsExist"
        Me.chkBinsExist.Size = New System.Drawing.Size(184, 17)
        Me.chkBinsExist.TabIndex = 15
        Me.chkBinsExist.Text = "Referenced Bins Exist in Root (R)"
        Me.chkBinsExist.UseVisualStyleBackColor = True
        '
        'chkFixBinNames
        '
        Me.chkFixBinNames.AutoSize = True
        Me.chkFixBinNames.Enabled = False
        Me.chkFixBinNames.Location = New System.Drawing.Point(638, 106)
        Me.chkFixBinNames.Name = "chkFixBinNames"
        Me.chkFixBinNames.Size = New System.Drawing.Size(39, 17)
        Me.chkFixBinNames.TabIndex = 7
        Me.chkFixBinNames.Text = "Fix"
        Me.chkFixBinNames.UseVisualStyleBackColor = True
        '
        'chkFixCueNames
        '
        Me.chkFixCueNames.AutoSize = True
        Me.chkFixCueNames.Enabled = False
        Me.chkFixCueNames.Location = New System.Drawing.Point(638, 129)
        Me.chkFixCueNames.Name = "chkFixCueNames"
        Me.chkFixCueNames.Size = New System.Drawing.Size(39, 17)
        Me.chkFixCueNames.TabIndex = 9
        Me.chkFixCueNames.Text = "Fix"
        Me.chkFixCueNames.UseVisualStyleBackColor = True
        '
        'chkFixCueReferenceFolderBins
        '
        Me.chkFixCueReferenceFolderBins.AutoSize = True
        Me.chkFixCueReferenceFolderBins.Enabled = False
        Me.chkFixCueReferenceFolderBins.Location = New System.Drawing.Point(638, 152)
        Me.chkFixCueReferenceFolderBins.Name = "chkFixCueReferenceFolderBins"
        Me.chkFixCueReferenceFolderBins.Size = New System.Drawing.Size(39, 17)
        Me.chkFixCueReferenceFolderBins.TabIndex = 11
        Me.chkFixCueReferenceFolderBins.Text = "Fix"
        Me.chkFixCueReferenceFolderBins.UseVisualStyleBackColor = True
        '
        'chkFixCuesExist
        '
        Me.chkFixCuesExist.AutoSize = True
        Me.chkFixCuesExist.Enabled = False
        Me.chkFixCuesExist.Location = New System.Drawing.Point(638, 175)
        Me.chkFixCuesExist.Name = "chkFixCuesExist"
        Me.chkFixCuesExist.Size = New System.Drawing.Size(39, 17)
        Me.chkFixCuesExist.TabIndex = 14
        Me.chkFixCuesExist.Text = "Fix"
        Me.chkFixCuesExist.UseVisualStyleBackColor = True
        '
        'chkMoveFiles
        '
        Me.chkMoveFiles.AutoSize = True
        Me.chkMoveFiles.Location = New System.Drawing.Point(326, 82)
        Me.chkMoveFiles.Name = "chkMoveFiles"
        Me.chkMoveFiles.Size = New System.Drawing.Size(77, 17)
        Me.chkMoveFiles.TabIndex = 3
        Me.chkMoveFiles.Text = "Move Files"
        Me.chkMoveFiles.UseVisualStyleBackColor = True
        '
        'cmbMoveFiles
        '
        Me.cmbMoveFiles.Enabled = False
        Me.cmbMoveFiles.FormattingEnabled = True
        Me.cmbMoveFiles.Items.AddRange(New Object() {"Cue & Bin(s) in Folders", "Cue & Bin(s) in Root"})
        Me.cmbMoveFiles.Location = New System.Drawing.Point(431, 78)
        Me.cmbMoveFiles.Name = "cmbMoveFiles"
        Me.cmbMoveFiles.Size = New System.Drawing.Size(192, 21)
        Me.cmbMoveFiles.TabIndex = 4
        '
        'chkFixMoveFiles
        '
        Me.chkFixMoveFiles.AutoSize = True
        Me.chkFixMoveFiles.Enabled = False
        Me.chkFixMoveFiles.Location = New System.Drawing.Point(638, 82)
        Me.chkFixMoveFiles.Name = "chkFixMoveFiles"
        Me.chkFixMoveFiles.Size = New System.Drawing.Size(39, 17)
        Me.chkFixMoveFiles.TabIndex = 5
        Me.chkFixMoveFiles.Text = "Fix"
        Me.chkFixMoveFiles.UseVisualStyleBackColor = True
        '
        'cmbCueFiles
        '
        Me.cmbCueFiles.Enabled = False
        Me.cmbCueFiles.FormattingEnabled = True
        Me.cmbCueFiles.Items.AddRange(New Object() {"Playstation Format", "Other Format"})
        Me.cmbCueFiles.Location = New System.Drawing.Point(454, 169)
        Me.cmbCueFiles.Name = "cmbCueFiles"
        Me.cmbCueFiles.Size = New System.Drawing.Size(177, 21)
        Me.cmbCueFiles.TabIndex = 13
        '
        'chkCreateDummyCues
        '
        Me.chkCreateDummyCues.AutoSize = True
        Me.chkCreateDummyCues.Location = New System.Drawing.Point(326, 240)
        Me.chkCreateDummyCues.Name = "chkCreateDummyCues"
        Me.chkCreateDummyCues.Size = New System.Drawing.Size(137, 17)
        Me.chkCreateDummyCues.TabIndex = 17
        Me.chkCreateDummyCues.Text = "Create Dummy Cues (F)"
        Me.chkCreateDummyCues.UseVisualStyleBackColor = True
        '
        'chkUnreferencedBins
        '
        Me.chkUnreferencedBins.AutoSize = True
        Me.chkUnreferencedBins.Location = New System.Drawing.Point(326, 217)
        Me.chkUnreferencedBins.Name = "chkUnreferencedBins"
        Me.chkUnreferencedBins.Size = New System.Drawing.Size(169, 17)
        Me.chkUnreferencedBins.TabIndex = 16
        Me.chkUnreferencedBins.Text = "Find Unreferenced Bins (R +F)"
        Me.chkUnreferencedBins.UseVisualStyleBackColor = True
        '
        'chkCueReferenceFolderBins
        '
        Me.chkCueReferenceFolderBins.AutoSize = True
        Me.chkCueReferenceFolderBins.Location = New System.Drawing.Point(326, 150)
        Me.chkCueReferenceFolderBins.Name = "chkCueReferenceFolderBins"
        Me.chkCueReferenceFolderBins.Size = New System.Drawing.Size(188, 17)
        Me.chkCueReferenceFolderBins.TabIndex = 10
        Me.chkCueReferenceFolderBins.Text = "Referenced Bins Exist in Folder (F)"
        Me.chkCueReferenceFolderBins.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(811, 514)
        Me.Controls.Add(Me.chkCueReferenceFolderBins)
        Me.Controls.Add(Me.chkUnreferencedBins)
        Me.Controls.Add(Me.chkCreateDummyCues)
        Me.Controls.Add(Me.cmbCueFiles)
        Me.Controls.Add(Me.chkFixMoveFiles)
        Me.Controls.Add(Me.cmbMoveFiles)
        Me.Controls.Add(Me.chkMoveFiles)
        Me.Controls.Add(Me.chkFixCuesExist)
        Me.Controls.Add(Me.chkFixCueReferenceFolderBins)
        Me.Controls.Add(Me.chkFixCueNames)
        Me.Controls.Add(Me.chkFixBinNames)
        Me.Controls.Add(Me.chkBinsExist)
        Me.Controls.Add(Me.chkCuesExist)
        Me.Controls.Add(Me.chkCueNames)
        Me.Controls.Add(Me.chkBinNames)
        Me.Controls.Add(Me.txtOutput)
        Me.Controls.Add(Me.lblCueCount)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblCueStruct)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdScan)
        Me.Controls.Add(Me.cmdBrowse)
        Me.Controls.Add(Me.txtPath)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.Text = "LorreRio Cue Fixer"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents txtPath As TextBox
    Friend WithEvents cmdBrowse As Button
    Friend WithEvents cmdScan As Button
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents Label2 As Label
    Friend WithEvents lblCueStruct As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents lblCueCount As Label
    Friend WithEvents txtOutput As TextBox
    Friend WithEvents chkBinNames As CheckBox
    Friend WithEvents chkCueNames As CheckBox
    Friend WithEvents chkCuesExist As CheckBox
    Friend WithEvents chkBinsExist As CheckBox
    Friend WithEvents chkFixBinNames As CheckBox
    Friend WithEvents chkFixCueNames As CheckBox
    Friend WithEvents chkFixCueReferenceFolderBins As CheckBox
    Friend WithEvents chkFixCuesExist As CheckBox
    Friend WithEvents chkMoveFiles As CheckBox
    Friend WithEvents cmbMoveFiles As ComboBox
    Friend WithEvents chkFixMoveFiles As CheckBox
    Friend WithEvents cmbCueFiles As ComboBox
    Friend WithEvents chkCreateDummyCues As CheckBox
    Friend WithEvents chkUnreferencedBins As CheckBox
    Friend WithEvents chkCueReferenceFolderBins As CheckBox
End Class
