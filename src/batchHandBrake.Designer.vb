<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class batchHandBrake
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(batchHandBrake))
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.fndDir = New System.Windows.Forms.Button()
        Me.procFolder = New System.Windows.Forms.Label()
        Me.fileNames = New System.Windows.Forms.ListBox()
        Me.fndHandBrakeLoc = New System.Windows.Forms.Button()
        Me.handbrakeLoc = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.searchPattern = New System.Windows.Forms.TextBox()
        Me.findTargetDir = New System.Windows.Forms.Button()
        Me.targetDir = New System.Windows.Forms.Label()
        Me.optionText = New System.Windows.Forms.TextBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EscapeCharacterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEscapeCharacterValue = New System.Windows.Forms.ToolStripMenuItem()
        Me.SuffixToGenerateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGenSuff = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisplayCommandOnly = New System.Windows.Forms.ToolStripMenuItem()
        Me.NumberOfParallelConversionProcessorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuprocessesToUse = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VersionInformationItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.statusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.optionBox = New System.Windows.Forms.ComboBox()
        Me.saveOptions = New System.Windows.Forms.Button()
        Me.optionName = New System.Windows.Forms.TextBox()
        Me.reverseSelection = New System.Windows.Forms.CheckBox()
        Me.caseSensitive = New System.Windows.Forms.CheckBox()
        Me.startProcessing = New System.Windows.Forms.Button()
        Me.MenuStrip1.SuspendLayout()
        Me.statusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'fndDir
        '
        Me.fndDir.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.fndDir.Location = New System.Drawing.Point(12, 205)
        Me.fndDir.Name = "fndDir"
        Me.fndDir.Size = New System.Drawing.Size(172, 21)
        Me.fndDir.TabIndex = 0
        Me.fndDir.Text = "Select Directory to process"
        Me.fndDir.UseVisualStyleBackColor = False
        '
        'procFolder
        '
        Me.procFolder.AutoSize = True
        Me.procFolder.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.procFolder.Location = New System.Drawing.Point(190, 209)
        Me.procFolder.Name = "procFolder"
        Me.procFolder.Size = New System.Drawing.Size(139, 13)
        Me.procFolder.TabIndex = 1
        Me.procFolder.Text = "<no Folder Selected as yet>"
        '
        'fileNames
        '
        Me.fileNames.FormattingEnabled = True
        Me.fileNames.Location = New System.Drawing.Point(12, 283)
        Me.fileNames.Name = "fileNames"
        Me.fileNames.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.fileNames.Size = New System.Drawing.Size(519, 186)
        Me.fileNames.Sorted = True
        Me.fileNames.TabIndex = 2
        '
        'fndHandBrakeLoc
        '
        Me.fndHandBrakeLoc.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.fndHandBrakeLoc.Location = New System.Drawing.Point(221, 27)
        Me.fndHandBrakeLoc.Name = "fndHandBrakeLoc"
        Me.fndHandBrakeLoc.Size = New System.Drawing.Size(161, 21)
        Me.fndHandBrakeLoc.TabIndex = 3
        Me.fndHandBrakeLoc.Text = "Location of HandBrakeCLI.exe"
        Me.fndHandBrakeLoc.UseVisualStyleBackColor = False
        '
        'handbrakeLoc
        '
        Me.handbrakeLoc.AutoSize = True
        Me.handbrakeLoc.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.handbrakeLoc.Location = New System.Drawing.Point(388, 31)
        Me.handbrakeLoc.Name = "handbrakeLoc"
        Me.handbrakeLoc.Size = New System.Drawing.Size(139, 13)
        Me.handbrakeLoc.TabIndex = 4
        Me.handbrakeLoc.Text = "<no Folder Selected as yet>"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 234)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Selection Mask"
        '
        'searchPattern
        '
        Me.searchPattern.Location = New System.Drawing.Point(12, 250)
        Me.searchPattern.Name = "searchPattern"
        Me.searchPattern.Size = New System.Drawing.Size(282, 20)
        Me.searchPattern.TabIndex = 6
        Me.searchPattern.Text = "*"
        '
        'findTargetDir
        '
        Me.findTargetDir.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.findTargetDir.Location = New System.Drawing.Point(12, 178)
        Me.findTargetDir.Name = "findTargetDir"
        Me.findTargetDir.Size = New System.Drawing.Size(172, 21)
        Me.findTargetDir.TabIndex = 7
        Me.findTargetDir.Text = "Select Directory to generate into "
        Me.findTargetDir.UseVisualStyleBackColor = False
        '
        'targetDir
        '
        Me.targetDir.AutoSize = True
        Me.targetDir.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.targetDir.Location = New System.Drawing.Point(190, 182)
        Me.targetDir.Name = "targetDir"
        Me.targetDir.Size = New System.Drawing.Size(139, 13)
        Me.targetDir.TabIndex = 8
        Me.targetDir.Text = "<no Folder Selected as yet>"
        '
        'optionText
        '
        Me.optionText.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.optionText.Location = New System.Drawing.Point(12, 83)
        Me.optionText.Multiline = True
        Me.optionText.Name = "optionText"
        Me.optionText.Size = New System.Drawing.Size(518, 79)
        Me.optionText.TabIndex = 9
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OptionsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(540, 24)
        Me.MenuStrip1.TabIndex = 10
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EscapeCharacterToolStripMenuItem, Me.SuffixToGenerateToolStripMenuItem, Me.DisplayCommandOnly, Me.NumberOfParallelConversionProcessorsToolStripMenuItem})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.OptionsToolStripMenuItem.Text = "Options"
        '
        'EscapeCharacterToolStripMenuItem
        '
        Me.EscapeCharacterToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEscapeCharacterValue})
        Me.EscapeCharacterToolStripMenuItem.Name = "EscapeCharacterToolStripMenuItem"
        Me.EscapeCharacterToolStripMenuItem.Size = New System.Drawing.Size(290, 22)
        Me.EscapeCharacterToolStripMenuItem.Text = "Escape Character"
        '
        'mnuEscapeCharacterValue
        '
        Me.mnuEscapeCharacterValue.Name = "mnuEscapeCharacterValue"
        Me.mnuEscapeCharacterValue.Size = New System.Drawing.Size(79, 22)
        Me.mnuEscapeCharacterValue.Text = "\"
        '
        'SuffixToGenerateToolStripMenuItem
        '
        Me.SuffixToGenerateToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGenSuff})
        Me.SuffixToGenerateToolStripMenuItem.Name = "SuffixToGenerateToolStripMenuItem"
        Me.SuffixToGenerateToolStripMenuItem.Size = New System.Drawing.Size(290, 22)
        Me.SuffixToGenerateToolStripMenuItem.Text = "Suffix to generate"
        '
        'mnuGenSuff
        '
        Me.mnuGenSuff.Name = "mnuGenSuff"
        Me.mnuGenSuff.Size = New System.Drawing.Size(98, 22)
        Me.mnuGenSuff.Text = "mp4"
        '
        'DisplayCommandOnly
        '
        Me.DisplayCommandOnly.CheckOnClick = True
        Me.DisplayCommandOnly.Name = "DisplayCommandOnly"
        Me.DisplayCommandOnly.Size = New System.Drawing.Size(290, 22)
        Me.DisplayCommandOnly.Text = "Display Command Only"
        '
        'NumberOfParallelConversionProcessorsToolStripMenuItem
        '
        Me.NumberOfParallelConversionProcessorsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuprocessesToUse})
        Me.NumberOfParallelConversionProcessorsToolStripMenuItem.Name = "NumberOfParallelConversionProcessorsToolStripMenuItem"
        Me.NumberOfParallelConversionProcessorsToolStripMenuItem.Size = New System.Drawing.Size(290, 22)
        Me.NumberOfParallelConversionProcessorsToolStripMenuItem.Text = "Number of Parallel Conversion Processes"
        '
        'mnuprocessesToUse
        '
        Me.mnuprocessesToUse.Name = "mnuprocessesToUse"
        Me.mnuprocessesToUse.Size = New System.Drawing.Size(126, 22)
        Me.mnuprocessesToUse.Text = "<not set>"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripItem, Me.VersionInformationItem, Me.AboutToolStripItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'VersionInformationItem
        '
        Me.VersionInformationItem.Name = "VersionInformationItem"
        Me.VersionInformationItem.Size = New System.Drawing.Size(179, 22)
        Me.VersionInformationItem.Text = "Version Information"
        '
        'HelpToolStripItem
        '
        Me.HelpToolStripItem.Name = "HelpToolStripItem"
        Me.HelpToolStripItem.Size = New System.Drawing.Size(179, 22)
        Me.HelpToolStripItem.Text = "Help"
        '
        'AboutToolStripItem
        '
        Me.AboutToolStripItem.Name = "AboutToolStripItem"
        Me.AboutToolStripItem.Size = New System.Drawing.Size(179, 22)
        Me.AboutToolStripItem.Text = "About"
        '
        'statusStrip1
        '
        Me.statusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.statusStrip1.Location = New System.Drawing.Point(0, 486)
        Me.statusStrip1.Name = "statusStrip1"
        Me.statusStrip1.Size = New System.Drawing.Size(540, 22)
        Me.statusStrip1.TabIndex = 11
        Me.statusStrip1.Text = "testing"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(121, 17)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Processing Options"
        '
        'optionBox
        '
        Me.optionBox.FormattingEnabled = True
        Me.optionBox.Location = New System.Drawing.Point(116, 59)
        Me.optionBox.Name = "optionBox"
        Me.optionBox.Size = New System.Drawing.Size(149, 21)
        Me.optionBox.TabIndex = 14
        '
        'saveOptions
        '
        Me.saveOptions.Location = New System.Drawing.Point(334, 59)
        Me.saveOptions.Name = "saveOptions"
        Me.saveOptions.Size = New System.Drawing.Size(71, 21)
        Me.saveOptions.TabIndex = 15
        Me.saveOptions.Text = "Save New"
        Me.saveOptions.UseVisualStyleBackColor = True
        '
        'optionName
        '
        Me.optionName.Location = New System.Drawing.Point(411, 60)
        Me.optionName.Name = "optionName"
        Me.optionName.Size = New System.Drawing.Size(116, 20)
        Me.optionName.TabIndex = 16
        '
        'reverseSelection
        '
        Me.reverseSelection.AutoSize = True
        Me.reverseSelection.Location = New System.Drawing.Point(409, 252)
        Me.reverseSelection.Name = "reverseSelection"
        Me.reverseSelection.Size = New System.Drawing.Size(119, 17)
        Me.reverseSelection.TabIndex = 18
        Me.reverseSelection.Text = "Reverse Selection?"
        Me.reverseSelection.UseVisualStyleBackColor = True
        '
        'caseSensitive
        '
        Me.caseSensitive.AutoSize = True
        Me.caseSensitive.Location = New System.Drawing.Point(300, 252)
        Me.caseSensitive.Name = "caseSensitive"
        Me.caseSensitive.Size = New System.Drawing.Size(102, 17)
        Me.caseSensitive.TabIndex = 19
        Me.caseSensitive.Text = "Case Sensitive?"
        Me.caseSensitive.UseVisualStyleBackColor = True
        '
        'startProcessing
        '
        Me.startProcessing.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.startProcessing.Location = New System.Drawing.Point(15, 25)
        Me.startProcessing.Name = "startProcessing"
        Me.startProcessing.Size = New System.Drawing.Size(133, 24)
        Me.startProcessing.TabIndex = 20
        Me.startProcessing.Text = "Start Processing"
        Me.startProcessing.UseVisualStyleBackColor = False
        '
        'batchHandBrake
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(540, 508)
        Me.Controls.Add(Me.startProcessing)
        Me.Controls.Add(Me.caseSensitive)
        Me.Controls.Add(Me.reverseSelection)
        Me.Controls.Add(Me.optionName)
        Me.Controls.Add(Me.saveOptions)
        Me.Controls.Add(Me.optionBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.statusStrip1)
        Me.Controls.Add(Me.optionText)
        Me.Controls.Add(Me.targetDir)
        Me.Controls.Add(Me.findTargetDir)
        Me.Controls.Add(Me.searchPattern)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.handbrakeLoc)
        Me.Controls.Add(Me.fndHandBrakeLoc)
        Me.Controls.Add(Me.fileNames)
        Me.Controls.Add(Me.procFolder)
        Me.Controls.Add(Me.fndDir)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "batchHandBrake"
        Me.Text = "Batch Handbrake"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.statusStrip1.ResumeLayout(False)
        Me.statusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents fndDir As System.Windows.Forms.Button
    Friend WithEvents procFolder As System.Windows.Forms.Label
    Friend WithEvents fileNames As System.Windows.Forms.ListBox
    Friend WithEvents fndHandBrakeLoc As System.Windows.Forms.Button
    Friend WithEvents handbrakeLoc As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents searchPattern As System.Windows.Forms.TextBox
    Friend WithEvents findTargetDir As System.Windows.Forms.Button
    Friend WithEvents targetDir As System.Windows.Forms.Label
    Friend WithEvents optionText As System.Windows.Forms.TextBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents statusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents optionBox As System.Windows.Forms.ComboBox
    Friend WithEvents saveOptions As System.Windows.Forms.Button
    Friend WithEvents optionName As System.Windows.Forms.TextBox
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EscapeCharacterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEscapeCharacterValue As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents reverseSelection As System.Windows.Forms.CheckBox
    Friend WithEvents caseSensitive As System.Windows.Forms.CheckBox
    Friend WithEvents startProcessing As System.Windows.Forms.Button
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SuffixToGenerateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGenSuff As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisplayCommandOnly As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NumberOfParallelConversionProcessorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuprocessesToUse As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VersionInformationItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripItem As System.Windows.Forms.ToolStripMenuItem

End Class
