<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.usbFilenames = New System.Windows.Forms.ListBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFileOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFileSortUSB = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuTransfer = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFileXferToComputer = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFileXferFromComputer = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuFileQuit = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuChangeUSB = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.grpFileInforDisplay = New System.Windows.Forms.GroupBox()
        Me.lblFilesPresetname = New System.Windows.Forms.Label()
        Me.lfmFilenames = New System.Windows.Forms.ListBox()
        Me.lblLFM = New System.Windows.Forms.Label()
        Me.BtnRefresh = New System.Windows.Forms.Button()
        Me.ttpMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.grpFileInforDisplay.SuspendLayout()
        Me.SuspendLayout()
        '
        'usbFilenames
        '
        Me.usbFilenames.AllowDrop = True
        Me.usbFilenames.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usbFilenames.FormattingEnabled = True
        Me.usbFilenames.ItemHeight = 18
        Me.usbFilenames.Location = New System.Drawing.Point(202, 87)
        Me.usbFilenames.Name = "usbFilenames"
        Me.usbFilenames.Size = New System.Drawing.Size(168, 256)
        Me.usbFilenames.Sorted = True
        Me.usbFilenames.TabIndex = 0
        Me.usbFilenames.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuFile, Me.MnuChangeUSB, Me.MnuHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(382, 26)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'MnuFile
        '
        Me.MnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuFileOpen, Me.MnuFileSortUSB, Me.MnuTransfer, Me.MnuFileQuit})
        Me.MnuFile.Name = "MnuFile"
        Me.MnuFile.Size = New System.Drawing.Size(46, 22)
        Me.MnuFile.Text = "&File"
        '
        'MnuFileOpen
        '
        Me.MnuFileOpen.Name = "MnuFileOpen"
        Me.MnuFileOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.MnuFileOpen.Size = New System.Drawing.Size(217, 22)
        Me.MnuFileOpen.Text = "&Open Preset"
        '
        'MnuFileSortUSB
        '
        Me.MnuFileSortUSB.Name = "MnuFileSortUSB"
        Me.MnuFileSortUSB.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.MnuFileSortUSB.Size = New System.Drawing.Size(217, 22)
        Me.MnuFileSortUSB.Text = "&Sort USB"
        '
        'MnuTransfer
        '
        Me.MnuTransfer.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuFileXferToComputer, Me.MnuFileXferFromComputer})
        Me.MnuTransfer.Name = "MnuTransfer"
        Me.MnuTransfer.Size = New System.Drawing.Size(217, 22)
        Me.MnuTransfer.Text = "&Transfer Files"
        '
        'MnuFileXferToComputer
        '
        Me.MnuFileXferToComputer.Name = "MnuFileXferToComputer"
        Me.MnuFileXferToComputer.Size = New System.Drawing.Size(186, 22)
        Me.MnuFileXferToComputer.Text = "To Computer"
        '
        'MnuFileXferFromComputer
        '
        Me.MnuFileXferFromComputer.Name = "MnuFileXferFromComputer"
        Me.MnuFileXferFromComputer.Size = New System.Drawing.Size(186, 22)
        Me.MnuFileXferFromComputer.Text = "From Computer"
        '
        'MnuFileQuit
        '
        Me.MnuFileQuit.Name = "MnuFileQuit"
        Me.MnuFileQuit.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.MnuFileQuit.Size = New System.Drawing.Size(217, 22)
        Me.MnuFileQuit.Text = "&Quit"
        '
        'MnuChangeUSB
        '
        Me.MnuChangeUSB.Name = "MnuChangeUSB"
        Me.MnuChangeUSB.Size = New System.Drawing.Size(112, 22)
        Me.MnuChangeUSB.Text = "&Change USB"
        '
        'MnuHelp
        '
        Me.MnuHelp.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.MnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpAbout})
        Me.MnuHelp.Name = "MnuHelp"
        Me.MnuHelp.Size = New System.Drawing.Size(52, 22)
        Me.MnuHelp.Text = "&Help"
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.Size = New System.Drawing.Size(117, 22)
        Me.mnuHelpAbout.Text = "&About"
        '
        'grpFileInforDisplay
        '
        Me.grpFileInforDisplay.Controls.Add(Me.lblFilesPresetname)
        Me.grpFileInforDisplay.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFileInforDisplay.Location = New System.Drawing.Point(202, 29)
        Me.grpFileInforDisplay.Name = "grpFileInforDisplay"
        Me.grpFileInforDisplay.Size = New System.Drawing.Size(168, 52)
        Me.grpFileInforDisplay.TabIndex = 3
        Me.grpFileInforDisplay.TabStop = False
        Me.grpFileInforDisplay.Text = "File's Preset Name"
        Me.grpFileInforDisplay.Visible = False
        '
        'lblFilesPresetname
        '
        Me.lblFilesPresetname.AutoSize = True
        Me.lblFilesPresetname.BackColor = System.Drawing.Color.Black
        Me.lblFilesPresetname.Font = New System.Drawing.Font("Cascadia Mono", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilesPresetname.ForeColor = System.Drawing.Color.White
        Me.lblFilesPresetname.Location = New System.Drawing.Point(6, 22)
        Me.lblFilesPresetname.Name = "lblFilesPresetname"
        Me.lblFilesPresetname.Size = New System.Drawing.Size(154, 21)
        Me.lblFilesPresetname.TabIndex = 0
        Me.lblFilesPresetname.Text = "                "
        Me.lblFilesPresetname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lfmFilenames
        '
        Me.lfmFilenames.AllowDrop = True
        Me.lfmFilenames.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lfmFilenames.FormattingEnabled = True
        Me.lfmFilenames.ItemHeight = 18
        Me.lfmFilenames.Location = New System.Drawing.Point(12, 55)
        Me.lfmFilenames.Name = "lfmFilenames"
        Me.lfmFilenames.Size = New System.Drawing.Size(180, 292)
        Me.lfmFilenames.Sorted = True
        Me.lfmFilenames.TabIndex = 4
        Me.lfmFilenames.Visible = False
        '
        'lblLFM
        '
        Me.lblLFM.AutoSize = True
        Me.lblLFM.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLFM.Location = New System.Drawing.Point(12, 29)
        Me.lblLFM.Name = "lblLFM"
        Me.lblLFM.Size = New System.Drawing.Size(93, 18)
        Me.lblLFM.TabIndex = 5
        Me.lblLFM.Text = "LFM Folder:"
        Me.lblLFM.Visible = False
        '
        'BtnRefresh
        '
        Me.BtnRefresh.Font = New System.Drawing.Font("Wingdings 3", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BtnRefresh.Location = New System.Drawing.Point(169, 24)
        Me.BtnRefresh.Name = "BtnRefresh"
        Me.BtnRefresh.Size = New System.Drawing.Size(23, 23)
        Me.BtnRefresh.TabIndex = 6
        Me.BtnRefresh.Text = "P"
        Me.ttpMain.SetToolTip(Me.BtnRefresh, "REFRESH")
        Me.BtnRefresh.UseVisualStyleBackColor = True
        Me.BtnRefresh.Visible = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(382, 359)
        Me.Controls.Add(Me.BtnRefresh)
        Me.Controls.Add(Me.lblLFM)
        Me.Controls.Add(Me.lfmFilenames)
        Me.Controls.Add(Me.grpFileInforDisplay)
        Me.Controls.Add(Me.usbFilenames)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ZenleDex"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.grpFileInforDisplay.ResumeLayout(False)
        Me.grpFileInforDisplay.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents usbFilenames As ListBox
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents MnuFile As ToolStripMenuItem
    Friend WithEvents MnuFileOpen As ToolStripMenuItem
    Friend WithEvents MnuFileQuit As ToolStripMenuItem
    Friend WithEvents MnuTransfer As ToolStripMenuItem
    Friend WithEvents MnuFileXferToComputer As ToolStripMenuItem
    Friend WithEvents MnuFileXferFromComputer As ToolStripMenuItem
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents grpFileInforDisplay As GroupBox
    Friend WithEvents lblFilesPresetname As Label
    Friend WithEvents MnuChangeUSB As ToolStripMenuItem
    Friend WithEvents MnuFileSortUSB As ToolStripMenuItem
    Friend WithEvents lfmFilenames As ListBox
    Friend WithEvents lblLFM As Label
    Friend WithEvents MnuHelp As ToolStripMenuItem
    Friend WithEvents mnuHelpAbout As ToolStripMenuItem
    Friend WithEvents BtnRefresh As Button
    Friend WithEvents ttpMain As ToolTip
End Class
