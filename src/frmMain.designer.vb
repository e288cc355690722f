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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.mnuMain = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileStartWithWizard = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOperation = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpNewJob = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuOpStartTheWizard = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuOpSelectDrive = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpAddFiles = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpAddFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpRemoveItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpEditParams = New System.Windows.Forms.ToolStripMenuItem
        Me.StartburningToolStripMenuItem = New System.Windows.Forms.ToolStripSeparator
        Me.mnuOpStartBurning = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWebPage = New System.Windows.Forms.ToolStripMenuItem
        Me.tlsToolStrip = New System.Windows.Forms.ToolStrip
        Me.tsbNewJob = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbStartWizard = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbSelDrive = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbAddFiles = New System.Windows.Forms.ToolStripButton
        Me.tsbAddFolder = New System.Windows.Forms.ToolStripButton
        Me.tsbRemoveItem = New System.Windows.Forms.ToolStripButton
        Me.tsbParameters = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbBurn = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbAbout = New System.Windows.Forms.ToolStripButton
        Me.stsStatusStrip = New System.Windows.Forms.StatusStrip
        Me.sstLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.prgProgress = New System.Windows.Forms.ProgressBar
        Me.lblProgress = New System.Windows.Forms.Label
        Me.lblPercent = New System.Windows.Forms.Label
        Me.chkShutdownPC = New System.Windows.Forms.CheckBox
        Me.chkEjectDisc = New System.Windows.Forms.CheckBox
        Me.tvwTreeView = New System.Windows.Forms.TreeView
        Me.imlTV = New System.Windows.Forms.ImageList(Me.components)
        Me.lvwListView = New System.Windows.Forms.ListView
        Me.tvcName = New System.Windows.Forms.ColumnHeader
        Me.tvcSize = New System.Windows.Forms.ColumnHeader
        Me.imlLV = New System.Windows.Forms.ImageList(Me.components)
        Me.mnuTV = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuTV_NewFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTV_Rename = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTV_Remove = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLV = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuLV_Remove = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLV_RemoveAll = New System.Windows.Forms.ToolStripMenuItem
        Me.tmrWizard = New System.Windows.Forms.Timer(Me.components)
        Me.lblAfterFinishing = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblRecorder = New System.Windows.Forms.Label
        Me.lblCurDisc = New System.Windows.Forms.Label
        Me.lblCurDiscLabel = New System.Windows.Forms.Label
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog
        Me.OpenFolderDlg = New System.Windows.Forms.FolderBrowserDialog
        Me.btnBurn = New System.Windows.Forms.Button
        Me.WorkerThread = New System.ComponentModel.BackgroundWorker
        Me.btnStop = New System.Windows.Forms.RadioButton
        Me.mnuMain.SuspendLayout()
        Me.tlsToolStrip.SuspendLayout()
        Me.stsStatusStrip.SuspendLayout()
        Me.mnuTV.SuspendLayout()
        Me.mnuLV.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuOperation, Me.mnuAbout, Me.mnuWebPage})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(884, 24)
        Me.mnuMain.TabIndex = 0
        Me.mnuMain.Text = "mnuMain"
        '
        'mnuFile
        '
        Me.mnuFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileStartWithWizard, Me.ToolStripMenuItem1, Me.mnuFileExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuFileStartWithWizard
        '
        Me.mnuFileStartWithWizard.Checked = True
        Me.mnuFileStartWithWizard.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuFileStartWithWizard.Name = "mnuFileStartWithWizard"
        Me.mnuFileStartWithWizard.Size = New System.Drawing.Size(170, 22)
        Me.mnuFileStartWithWizard.Text = "Start with a &wizard"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(167, 6)
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.Size = New System.Drawing.Size(170, 22)
        Me.mnuFileExit.Text = "E&xit"
        '
        'mnuOperation
        '
        Me.mnuOperation.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpNewJob, Me.ToolStripMenuItem2, Me.mnuOpStartTheWizard, Me.ToolStripMenuItem3, Me.mnuOpSelectDrive, Me.mnuOpAddFiles, Me.mnuOpAddFolder, Me.mnuOpRemoveItem, Me.mnuOpEditParams, Me.StartburningToolStripMenuItem, Me.mnuOpStartBurning})
        Me.mnuOperation.Name = "mnuOperation"
        Me.mnuOperation.Size = New System.Drawing.Size(72, 20)
        Me.mnuOperation.Text = "O&peration"
        '
        'mnuOpNewJob
        '
        Me.mnuOpNewJob.Name = "mnuOpNewJob"
        Me.mnuOpNewJob.Size = New System.Drawing.Size(189, 22)
        Me.mnuOpNewJob.Text = "&New burning job"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(186, 6)
        '
        'mnuOpStartTheWizard
        '
        Me.mnuOpStartTheWizard.Name = "mnuOpStartTheWizard"
        Me.mnuOpStartTheWizard.Size = New System.Drawing.Size(189, 22)
        Me.mnuOpStartTheWizard.Text = "Start the &wizard..."
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(186, 6)
        '
        'mnuOpSelectDrive
        '
        Me.mnuOpSelectDrive.Name = "mnuOpSelectDrive"
        Me.mnuOpSelectDrive.Size = New System.Drawing.Size(189, 22)
        Me.mnuOpSelectDrive.Text = "Select a &DVD drive..."
        '
        'mnuOpAddFiles
        '
        Me.mnuOpAddFiles.Enabled = False
        Me.mnuOpAddFiles.Name = "mnuOpAddFiles"
        Me.mnuOpAddFiles.Size = New System.Drawing.Size(189, 22)
        Me.mnuOpAddFiles.Text = "Add &Files..."
        '
        'mnuOpAddFolder
        '
        Me.mnuOpAddFolder.Enabled = False
        Me.mnuOpAddFolder.Name = "mnuOpAddFolder"
        Me.mnuOpAddFolder.Size = New System.Drawing.Size(189, 22)
        Me.mnuOpAddFolder.Text = "Add F&older..."
        '
        'mnuOpRemoveItem
        '
        Me.mnuOpRemoveItem.Enabled = False
        Me.mnuOpRemoveItem.Name = "mnuOpRemoveItem"
        Me.mnuOpRemoveItem.Size = New System.Drawing.Size(189, 22)
        Me.mnuOpRemoveItem.Text = "&Remove item"
        '
        'mnuOpEditParams
        '
        Me.mnuOpEditParams.Name = "mnuOpEditParams"
        Me.mnuOpEditParams.Size = New System.Drawing.Size(189, 22)
        Me.mnuOpEditParams.Text = "&Edit disc parameters..."
        '
        'StartburningToolStripMenuItem
        '
        Me.StartburningToolStripMenuItem.Name = "StartburningToolStripMenuItem"
        Me.StartburningToolStripMenuItem.Size = New System.Drawing.Size(186, 6)
        '
        'mnuOpStartBurning
        '
        Me.mnuOpStartBurning.Enabled = False
        Me.mnuOpStartBurning.Name = "mnuOpStartBurning"
        Me.mnuOpStartBurning.Size = New System.Drawing.Size(189, 22)
        Me.mnuOpStartBurning.Text = "Start &burning"
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(52, 20)
        Me.mnuAbout.Text = "&About"
        '
        'mnuWebPage
        '
        Me.mnuWebPage.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.mnuWebPage.Name = "mnuWebPage"
        Me.mnuWebPage.Size = New System.Drawing.Size(154, 20)
        Me.mnuWebPage.Text = "www.discworks.example"
        '
        'tlsToolStrip
        '
        Me.tlsToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbNewJob, Me.ToolStripSeparator1, Me.tsbStartWizard, Me.ToolStripSeparator2, Me.tsbSelDrive, Me.ToolStripSeparator3, Me.tsbAddFiles, Me.tsbAddFolder, Me.tsbRemoveItem, Me.tsbParameters, Me.ToolStripSeparator4, Me.tsbBurn, Me.ToolStripSeparator5, Me.tsbAbout})
        Me.tlsToolStrip.Location = New System.Drawing.Point(0, 24)
        Me.tlsToolStrip.Name = "tlsToolStrip"
        Me.tlsToolStrip.Size = New System.Drawing.Size(884, 56)
        Me.tlsToolStrip.TabIndex = 2
        Me.tlsToolStrip.Text = "ToolStrip1"
        '
        'tsbNewJob
        '
        Me.tsbNewJob.AutoSize = False
        Me.tsbNewJob.Image = My.Resources.Resources.pngNewJob
        Me.tsbNewJob.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.tsbNewJob.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbNewJob.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNewJob.Name = "tsbNewJob"
        Me.tsbNewJob.Size = New System.Drawing.Size(70, 53)
        Me.tsbNewJob.Text = "New Job"
        Me.tsbNewJob.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.tsbNewJob.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbNewJob.ToolTipText = "Discard the current job set and start new one"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.AutoSize = False
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(7, 54)
        '
        'tsbStartWizard
        '
        Me.tsbStartWizard.AutoSize = False
        Me.tsbStartWizard.Image = My.Resources.Resources.pngWizard
        Me.tsbStartWizard.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.tsbStartWizard.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbStartWizard.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbStartWizard.Name = "tsbStartWizard"
        Me.tsbStartWizard.Size = New System.Drawing.Size(70, 53)
        Me.tsbStartWizard.Text = "Wizard"
        Me.tsbStartWizard.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.tsbStartWizard.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbStartWizard.ToolTipText = "Start the wizard"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.AutoSize = False
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(7, 54)
        '
        'tsbSelDrive
        '
        Me.tsbSelDrive.AutoSize = False
        Me.tsbSelDrive.Image = My.Resources.Resources.pngSelectDrive
        Me.tsbSelDrive.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbSelDrive.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSelDrive.Name = "tsbSelDrive"
        Me.tsbSelDrive.Size = New System.Drawing.Size(70, 53)
        Me.tsbSelDrive.Text = "Drive"
        Me.tsbSelDrive.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbSelDrive.ToolTipText = "Select CD recorder drive"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.AutoSize = False
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(7, 54)
        '
        'tsbAddFiles
        '
        Me.tsbAddFiles.AutoSize = False
        Me.tsbAddFiles.Enabled = False
        Me.tsbAddFiles.Image = My.Resources.Resources.pngAddFiles
        Me.tsbAddFiles.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbAddFiles.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAddFiles.Name = "tsbAddFiles"
        Me.tsbAddFiles.Size = New System.Drawing.Size(70, 53)
        Me.tsbAddFiles.Text = "Add Files"
        Me.tsbAddFiles.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbAddFiles.ToolTipText = "Add files"
        '
        'tsbAddFolder
        '
        Me.tsbAddFolder.AutoSize = False
        Me.tsbAddFolder.Enabled = False
        Me.tsbAddFolder.Image = My.Resources.Resources.pngAddFolder
        Me.tsbAddFolder.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbAddFolder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAddFolder.Name = "tsbAddFolder"
        Me.tsbAddFolder.Size = New System.Drawing.Size(70, 53)
        Me.tsbAddFolder.Text = "Add Folder"
        Me.tsbAddFolder.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbAddFolder.ToolTipText = "Add a folder"
        '
        'tsbRemoveItem
        '
        Me.tsbRemoveItem.AutoSize = False
        Me.tsbRemoveItem.Enabled = False
        Me.tsbRemoveItem.Image = My.Resources.Resources.pngRemoveItem
        Me.tsbRemoveItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbRemoveItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRemoveItem.Name = "tsbRemoveItem"
        Me.tsbRemoveItem.Size = New System.Drawing.Size(70, 53)
        Me.tsbRemoveItem.Text = "Remove"
        Me.tsbRemoveItem.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbRemoveItem.ToolTipText = "Remove an item"
        '
        'tsbParameters
        '
        Me.tsbParameters.AutoSize = False
        Me.tsbParameters.Image = My.Resources.Resources.pngParams
        Me.tsbParameters.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbParameters.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbParameters.Name = "tsbParameters"
        Me.tsbParameters.Size = New System.Drawing.Size(70, 53)
        Me.tsbParameters.Text = "Parameters"
        Me.tsbParameters.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbParameters.ToolTipText = "Set disc parameters"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.AutoSize = False
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(7, 54)
        '
        'tsbBurn
        '
        Me.tsbBurn.AutoSize = False
        Me.tsbBurn.Enabled = False
        Me.tsbBurn.Image = My.Resources.Resources.pngBurn
        Me.tsbBurn.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbBurn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBurn.Name = "tsbBurn"
        Me.tsbBurn.Size = New System.Drawing.Size(70, 53)
        Me.tsbBurn.Text = "Burn"
        Me.tsbBurn.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbBurn.ToolTipText = "Start burning the prepared disc"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.AutoSize = False
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(7, 54)
        '
        'tsbAbout
        '
        Me.tsbAbout.AutoSize = False
        Me.tsbAbout.Image = My.Resources.Resources.pngAbout
        Me.tsbAbout.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbAbout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAbout.Name = "tsbAbout"
        Me.tsbAbout.Size = New System.Drawing.Size(70, 53)
        Me.tsbAbout.Text = "About"
        Me.tsbAbout.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbAbout.ToolTipText = "About the program"
        '
        'stsStatusStrip
        '
        Me.stsStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sstLabel})
        Me.stsStatusStrip.Location = New System.Drawing.Point(0, 539)
        Me.stsStatusStrip.Name = "stsStatusStrip"
        Me.stsStatusStrip.Size = New System.Drawing.Size(884, 22)
        Me.stsStatusStrip.TabIndex = 3
        Me.stsStatusStrip.Text = "StatusStrip1"
        '
        'sstLabel
        '
        Me.sstLabel.BackColor = System.Drawing.SystemColors.Control
        Me.sstLabel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.sstLabel.Name = "sstLabel"
        Me.sstLabel.Size = New System.Drawing.Size(49, 17)
        Me.sstLabel.Text = "sstLabel"
        Me.sstLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'prgProgress
        '
        Me.prgProgress.Location = New System.Drawing.Point(14, 458)
        Me.prgProgress.Name = "prgProgress"
        Me.prgProgress.Size = New System.Drawing.Size(857, 25)
        Me.prgProgress.TabIndex = 4
        '
        'lblProgress
        '
        Me.lblProgress.BackColor = System.Drawing.SystemColors.Window
        Me.lblProgress.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgress.Location = New System.Drawing.Point(14, 437)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(641, 18)
        Me.lblProgress.TabIndex = 5
        Me.lblProgress.Text = "Idle"
        '
        'lblPercent
        '
        Me.lblPercent.BackColor = System.Drawing.SystemColors.Window
        Me.lblPercent.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPercent.Location = New System.Drawing.Point(818, 437)
        Me.lblPercent.Name = "lblPercent"
        Me.lblPercent.Size = New System.Drawing.Size(54, 18)
        Me.lblPercent.TabIndex = 6
        Me.lblPercent.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkShutdownPC
        '
        Me.chkShutdownPC.BackColor = System.Drawing.SystemColors.Window
        Me.chkShutdownPC.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShutdownPC.Location = New System.Drawing.Point(208, 501)
        Me.chkShutdownPC.Name = "chkShutdownPC"
        Me.chkShutdownPC.Size = New System.Drawing.Size(115, 18)
        Me.chkShutdownPC.TabIndex = 7
        Me.chkShutdownPC.Text = "Shutdown PC"
        Me.chkShutdownPC.UseVisualStyleBackColor = False
        '
        'chkEjectDisc
        '
        Me.chkEjectDisc.BackColor = System.Drawing.SystemColors.Window
        Me.chkEjectDisc.Checked = True
        Me.chkEjectDisc.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEjectDisc.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEjectDisc.Location = New System.Drawing.Point(347, 501)
        Me.chkEjectDisc.Name = "chkEjectDisc"
        Me.chkEjectDisc.Size = New System.Drawing.Size(115, 18)
        Me.chkEjectDisc.TabIndex = 8
        Me.chkEjectDisc.Text = "Eject disc"
        Me.chkEjectDisc.UseVisualStyleBackColor = False
        '
        'tvwTreeView
        '
        Me.tvwTreeView.FullRowSelect = True
        Me.tvwTreeView.HideSelection = False
        Me.tvwTreeView.ImageIndex = 0
        Me.tvwTreeView.ImageList = Me.imlTV
        Me.tvwTreeView.LabelEdit = True
        Me.tvwTreeView.Location = New System.Drawing.Point(240, 101)
        Me.tvwTreeView.Name = "tvwTreeView"
        Me.tvwTreeView.SelectedImageIndex = 0
        Me.tvwTreeView.ShowRootLines = False
        Me.tvwTreeView.Size = New System.Drawing.Size(303, 299)
        Me.tvwTreeView.TabIndex = 10
        '
        'imlTV
        '
        Me.imlTV.ImageStream = CType(resources.GetObject("imlTV.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlTV.TransparentColor = System.Drawing.Color.Transparent
        Me.imlTV.Images.SetKeyName(0, "tvRoot.png")
        Me.imlTV.Images.SetKeyName(1, "tvFolder.png")
        '
        'lvwListView
        '
        Me.lvwListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.tvcName, Me.tvcSize})
        Me.lvwListView.FullRowSelect = True
        Me.lvwListView.GridLines = True
        Me.lvwListView.HideSelection = False
        Me.lvwListView.Location = New System.Drawing.Point(549, 101)
        Me.lvwListView.MultiSelect = False
        Me.lvwListView.Name = "lvwListView"
        Me.lvwListView.Size = New System.Drawing.Size(323, 299)
        Me.lvwListView.SmallImageList = Me.imlLV
        Me.lvwListView.TabIndex = 11
        Me.lvwListView.UseCompatibleStateImageBehavior = False
        Me.lvwListView.View = System.Windows.Forms.View.Details
        '
        'tvcName
        '
        Me.tvcName.Text = "File name"
        Me.tvcName.Width = 298
        '
        'tvcSize
        '
        Me.tvcSize.Text = "Size"
        Me.tvcSize.Width = 85
        '
        'imlLV
        '
        Me.imlLV.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imlLV.ImageSize = New System.Drawing.Size(16, 16)
        Me.imlLV.TransparentColor = System.Drawing.Color.Transparent
        '
        'mnuTV
        '
        Me.mnuTV.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTV_NewFolder, Me.mnuTV_Rename, Me.mnuTV_Remove})
        Me.mnuTV.Name = "mnuTV"
        Me.mnuTV.Size = New System.Drawing.Size(133, 70)
        '
        'mnuTV_NewFolder
        '
        Me.mnuTV_NewFolder.Image = My.Resources.Resources.tvmNewFolder
        Me.mnuTV_NewFolder.Name = "mnuTV_NewFolder"
        Me.mnuTV_NewFolder.Size = New System.Drawing.Size(132, 22)
        Me.mnuTV_NewFolder.Text = "&New folder"
        '
        'mnuTV_Rename
        '
        Me.mnuTV_Rename.Image = My.Resources.Resources.tvmRenameFolder
        Me.mnuTV_Rename.Name = "mnuTV_Rename"
        Me.mnuTV_Rename.Size = New System.Drawing.Size(132, 22)
        Me.mnuTV_Rename.Text = "&Rename"
        '
        'mnuTV_Remove
        '
        Me.mnuTV_Remove.Image = My.Resources.Resources.tvmDeleteFolder
        Me.mnuTV_Remove.Name = "mnuTV_Remove"
        Me.mnuTV_Remove.Size = New System.Drawing.Size(132, 22)
        Me.mnuTV_Remove.Text = "Remo&ve"
        '
        'mnuLV
        '
        Me.mnuLV.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLV_Remove, Me.mnuLV_RemoveAll})
        Me.mnuLV.Name = "mnuLV"
        Me.mnuLV.Size = New System.Drawing.Size(133, 48)
        '
        'mnuLV_Remove
        '
        Me.mnuLV_Remove.Image = My.Resources.Resources.pnglvmDeleteFile
        Me.mnuLV_Remove.Name = "mnuLV_Remove"
        Me.mnuLV_Remove.Size = New System.Drawing.Size(132, 22)
        Me.mnuLV_Remove.Text = "&Remove"
        '
        'mnuLV_RemoveAll
        '
        Me.mnuLV_RemoveAll.Image = My.Resources.Resources.pnglvmDeleteAllFiles
        Me.mnuLV_RemoveAll.Name = "mnuLV_RemoveAll"
        Me.mnuLV_RemoveAll.Size = New System.Drawing.Size(132, 22)
        Me.mnuLV_RemoveAll.Text = "Remove &all"
        '
        'tmrWizard
        '
        '
        'lblAfterFinishing
        '
        Me.lblAfterFinishing.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAfterFinishing.Location = New System.Drawing.Point(65, 501)
        Me.lblAfterFinishing.Name = "lblAfterFinishing"
        Me.lblAfterFinishing.Size = New System.Drawing.Size(115, 23)
        Me.lblAfterFinishing.TabIndex = 13
        Me.lblAfterFinishing.Text = "After finishing:"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Window
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 101)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(239, 23)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Selected recorder:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRecorder
        '
        Me.lblRecorder.BackColor = System.Drawing.SystemColors.Window
        Me.lblRecorder.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRecorder.Location = New System.Drawing.Point(0, 124)
        Me.lblRecorder.Name = "lblRecorder"
        Me.lblRecorder.Size = New System.Drawing.Size(239, 22)
        Me.lblRecorder.TabIndex = 15
        Me.lblRecorder.Text = "- Not selected yet -"
        Me.lblRecorder.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCurDisc
        '
        Me.lblCurDisc.BackColor = System.Drawing.SystemColors.Window
        Me.lblCurDisc.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurDisc.Location = New System.Drawing.Point(0, 322)
        Me.lblCurDisc.Name = "lblCurDisc"
        Me.lblCurDisc.Size = New System.Drawing.Size(239, 22)
        Me.lblCurDisc.TabIndex = 17
        Me.lblCurDisc.Text = "- No disc -"
        Me.lblCurDisc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCurDiscLabel
        '
        Me.lblCurDiscLabel.BackColor = System.Drawing.SystemColors.Window
        Me.lblCurDiscLabel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurDiscLabel.Location = New System.Drawing.Point(0, 299)
        Me.lblCurDiscLabel.Name = "lblCurDiscLabel"
        Me.lblCurDiscLabel.Size = New System.Drawing.Size(239, 23)
        Me.lblCurDiscLabel.TabIndex = 16
        Me.lblCurDiscLabel.Text = "Current disc:"
        Me.lblCurDiscLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'OpenFileDlg
        '
        Me.OpenFileDlg.Multiselect = True
        '
        'OpenFolderDlg
        '
        Me.OpenFolderDlg.ShowNewFolderButton = False
        '
        'btnBurn
        '
        Me.btnBurn.Enabled = False
        Me.btnBurn.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBurn.Image = My.Resources.Resources.Burn20
        Me.btnBurn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBurn.Location = New System.Drawing.Point(78, 355)
        Me.btnBurn.Margin = New System.Windows.Forms.Padding(0)
        Me.btnBurn.Name = "btnBurn"
        Me.btnBurn.Padding = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.btnBurn.Size = New System.Drawing.Size(86, 32)
        Me.btnBurn.TabIndex = 12
        Me.btnBurn.Text = "Burn"
        Me.btnBurn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBurn.UseVisualStyleBackColor = True
        '
        'WorkerThread
        '
        Me.WorkerThread.WorkerReportsProgress = True
        Me.WorkerThread.WorkerSupportsCancellation = True
        '
        'btnStop
        '
        Me.btnStop.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnStop.Location = New System.Drawing.Point(805, 428)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(66, 24)
        Me.btnStop.TabIndex = 19
        Me.btnStop.TabStop = True
        Me.btnStop.Text = "Stop"
        Me.btnStop.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnStop.UseVisualStyleBackColor = True
        Me.btnStop.Visible = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(884, 561)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.lblCurDisc)
        Me.Controls.Add(Me.lblCurDiscLabel)
        Me.Controls.Add(Me.lblRecorder)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblAfterFinishing)
        Me.Controls.Add(Me.btnBurn)
        Me.Controls.Add(Me.lvwListView)
        Me.Controls.Add(Me.tvwTreeView)
        Me.Controls.Add(Me.chkEjectDisc)
        Me.Controls.Add(Me.chkShutdownPC)
        Me.Controls.Add(Me.lblPercent)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.prgProgress)
        Me.Controls.Add(Me.stsStatusStrip)
        Me.Controls.Add(Me.tlsToolStrip)
        Me.Controls.Add(Me.mnuMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.mnuMain
        Me.MinimumSize = New System.Drawing.Size(778, 530)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Free DVD Burner"
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.tlsToolStrip.ResumeLayout(False)
        Me.tlsToolStrip.PerformLayout()
        Me.stsStatusStrip.ResumeLayout(False)
        Me.stsStatusStrip.PerformLayout()
        Me.mnuTV.ResumeLayout(False)
        Me.mnuLV.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileStartWithWizard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOperation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpNewJob As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuOpStartTheWizard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuOpSelectDrive As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpAddFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpAddFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpRemoveItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpEditParams As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StartburningToolStripMenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuOpStartBurning As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWebPage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tlsToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbNewJob As System.Windows.Forms.ToolStripButton
    Friend WithEvents stsStatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents sstLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbStartWizard As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSelDrive As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbAddFiles As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbAddFolder As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbRemoveItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbParameters As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbBurn As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbAbout As System.Windows.Forms.ToolStripButton
    Friend WithEvents prgProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents lblPercent As System.Windows.Forms.Label
    Friend WithEvents chkShutdownPC As System.Windows.Forms.CheckBox
    Friend WithEvents chkEjectDisc As System.Windows.Forms.CheckBox
    Friend WithEvents tvwTreeView As System.Windows.Forms.TreeView
    Friend WithEvents lvwListView As System.Windows.Forms.ListView
    Friend WithEvents imlTV As System.Windows.Forms.ImageList
    Friend WithEvents btnBurn As System.Windows.Forms.Button
    Friend WithEvents tvcName As System.Windows.Forms.ColumnHeader
    Friend WithEvents tvcSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents imlLV As System.Windows.Forms.ImageList
    Friend WithEvents mnuTV As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuTV_NewFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTV_Rename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTV_Remove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLV As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuLV_Remove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLV_RemoveAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrWizard As System.Windows.Forms.Timer
    Friend WithEvents lblAfterFinishing As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblRecorder As System.Windows.Forms.Label
    Friend WithEvents lblCurDisc As System.Windows.Forms.Label
    Friend WithEvents lblCurDiscLabel As System.Windows.Forms.Label
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OpenFolderDlg As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents WorkerThread As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnStop As System.Windows.Forms.RadioButton

End Class
