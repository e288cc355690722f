' Builds a disc image from a tree of folders and files and writes it to a disc through IMAPI2, one
' or more copies per job. Each tree node's Tag holds a NODEDATA list of the files it contains, and
' the root node is kept in tvwTreeView.Tag. A burn starts in btnBurn_Click: EnterBurn locks the
' UI, CreateISO walks the tree through AddNodeToImage into g_BurnData.stmISO, and
' WorkerThread_DoWork checks, erases and writes the disc. Erase_Update and Write_Update pass
' progress through ReportProgress and the shared g_BurnData to WorkerThread_ProgressChanged.
' RunWorkerCompleted reports the outcome, and ExitBurn restores the controls.
Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports IMAPI2.Interop

Public Class frmMain

    ''' <summary>
    ''' Switches off every command that changes the job, the drive or the parameters, and both
    ''' views, while an image is built or written. The eject and shutdown check boxes are left as
    ''' they are, so the after-burn choices can still be changed during the burn.
    ''' </summary>
    Private Sub EnterBurn()
        mnuOpNewJob.Enabled = False
        mnuOpStartTheWizard.Enabled = False
        mnuOpSelectDrive.Enabled = False
        mnuOpAddFiles.Enabled = False
        mnuOpAddFolder.Enabled = False
        mnuOpRemoveItem.Enabled = False
        mnuOpEditParams.Enabled = False
        mnuOpStartBurning.Enabled = False
        tsbNewJob.Enabled = False
        tsbStartWizard.Enabled = False
        tsbSelDrive.Enabled = False
        tsbAddFiles.Enabled = False
        tsbAddFolder.Enabled = False
        tsbRemoveItem.Enabled = False
        tsbParameters.Enabled = False
        tsbBurn.Enabled = False
        btnBurn.Enabled = False
        tvwTreeView.Enabled = False
        lvwListView.Enabled = False
    End Sub

    ''' <summary>
    ''' Reverses EnterBurn and resets the progress area to idle. Add Files, Add Folder and Remove
    ''' Item are not switched back on here, unlike the other commands EnterBurn disabled. The check
    ''' boxes are enabled explicitly even though EnterBurn never disabled them.
    ''' </summary>
    Private Sub ExitBurn()
        mnuOpNewJob.Enabled = True
        mnuOpStartTheWizard.Enabled = True
        mnuOpSelectDrive.Enabled = True
        mnuOpEditParams.Enabled = True
        mnuOpStartBurning.Enabled = True
        tsbNewJob.Enabled = True
        tsbStartWizard.Enabled = True
        tsbSelDrive.Enabled = True
        tsbParameters.Enabled = True
        tsbBurn.Enabled = True
        btnBurn.Enabled = True
        tvwTreeView.Enabled = True
        lvwListView.Enabled = True
        chkEjectDisc.Enabled = True
        chkShutdownPC.Enabled = True
        SetProgressMarquee(False)
        prgProgress.Value = prgProgress.Minimum
        SetProgress("Idle")
        SetPercent("")
        SetStatusStripStatus("Ready", False)
        btnStop.Visible = False
        SomethingSelected()
    End Sub

    ''' <summary>
    ''' Copies one tree node into the IMAPI directory FSDir. It first adds the node's own files as
    ''' streams, then adds each child node as a subdirectory and recurses depth first. It returns -1
    ''' when a listed file is gone or a child fails, and 0 both on success and on Stop. Callers
    ''' treat any nonzero result as failure, so a stop has to be detected separately through
    ''' btnStop.Checked.
    ''' </summary>
    Private Function AddNodeToImage(ByRef Node As TreeNode, ByVal FSDir As IFsiDirectoryItem) As Integer

        Dim cNode As TreeNode
        Dim Data As NODEDATA = Node.Tag
        Dim I As Integer
        Dim newFSDir As IFsiDirectoryItem
        Dim DataStream As ComTypes.IStream = Nothing

        ' The loop is bounded by uCount, not by the array length. After Remove All, NodeFiles
        ' still has one element while uCount is 0, so no file is added for that node.
        For I = 0 To Data.uCount - 1
            ' A file that was listed when it was added but has since been moved or deleted makes
            ' the whole image fail with -1. CreateISO then reports it as a read error.
            If My.Computer.FileSystem.FileExists(Data.NodeFiles(I).strFilePath) = False Then Return -1
            SetProgress("Adding file: " & PathFindFileName(Data.NodeFiles(I).strFilePath))
            ' The image is built on the UI thread, so this call lets the label repaint and lets a
            ' click on Stop be processed between files.
            Application.DoEvents()
            ' The file is opened with STGM_SHARE_DENY_WRITE, so other processes may still read it
            ' but cannot write it while the stream is open.
            SHCreateStreamOnFile(Data.NodeFiles(I).strFilePath, StgmConstants.STGM_SHARE_DENY_WRITE, DataStream)
            ' The name inside the image is the file's own name taken from its path, not any label
            ' shown in the list.
            FSDir.AddFile(My.Computer.FileSystem.GetName(Data.NodeFiles(I).strFilePath), DataStream)
            ' The image holds the file stream now; it is closed when the image is released.
            If Runtime.InteropServices.Marshal.IsComObject(DataStream) Then Runtime.InteropServices.Marshal.ReleaseComObject(DataStream)
            ' Stop is tested after each file is added, so at most one more file goes in after the
            ' click.
            If (btnStop.Checked) Then Return 0
        Next I
        cNode = Node.FirstNode
        While cNode IsNot Nothing
            If btnStop.Checked Then Exit While
            ' The node's label becomes the directory name. The new item is then fetched back by
            ' that name so its contents can be added into it.
            FSDir.AddDirectory(cNode.Text)
            newFSDir = FSDir.Item(cNode.Text)
            ' Only -1 from a child aborts the walk. A child that stopped returns 0, and this loop
            ' then leaves at its own Stop test.
            If AddNodeToImage(cNode, newFSDir) Then Return -1
            cNode = cNode.NextNode
        End While

        Return 0
    End Function

    ''' <summary>
    ''' Builds the file system image from the root node in tvwTreeView.Tag and returns its stream
    ''' through DataStream. A temporary format object bound to g_DiscRecorder is used only to read
    ''' the current media type, so the image defaults match the disc in the drive. On a read
    ''' failure, a stop or a COM error it returns False with DataStream set to Nothing. A message is
    ''' shown in every one of those cases except a stop.
    ''' </summary>
    Private Function CreateISO(ByRef DataStream As ComTypes.IStream) As Boolean

        Dim FSImage As MsftFileSystemImage = Nothing
        Dim DiscFormatData As MsftDiscFormat2Data = Nothing
        Dim FSDir As IFsiDirectoryItem
        Dim RootNode As TreeNode = tvwTreeView.Tag

        Try

            DiscFormatData = New MsftDiscFormat2DataClass
            DiscFormatData.Recorder = g_DiscRecorder
            FSImage = New MsftFileSystemImageClass
            FSImage.ChooseImageDefaultsForMediaType(DiscFormatData.CurrentPhysicalMediaType)
            ' ISO9660 and Joliet are always created; UDF is added only when g_bolUDF is True.
            FSImage.FileSystemsToCreate = FsiFileSystems.FsiFileSystemISO9660 Or FsiFileSystems.FsiFileSystemJoliet Or IIf(g_bolUDF = False, 0, FsiFileSystems.FsiFileSystemUDF)
            ' The volume name is the root label, which Load and New Job set from GetTodayStr.
            FSImage.VolumeName = RootNode.Text
            FSDir = FSImage.Root
            ' -1 from the walk converts to True here and 0 converts to False.
            If AddNodeToImage(RootNode, FSDir) Then
                DataStream = Nothing
                MessageBox.Show("Error occurred during reading files.", "Free DVD Burner", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            ' A stop makes the walk return 0, so it is caught here instead, and the method ends
            ' quietly without a message.
            If btnStop.Checked Then
                DataStream = Nothing
                Return False
            End If

            ' CreateResultImage produces the finished image. Its stream is what DoWork writes and
            ' releases afterwards.
            DataStream = FSImage.CreateResultImage.ImageStream

        Catch EXCPT As Runtime.InteropServices.COMException
            ' These two codes are the ones this handler treats as an empty drive. Any other COM
            ' error is shown with its message and its code in hex.
            If EXCPT.ErrorCode = &HC0AA0202 Or _
               EXCPT.ErrorCode = &HC0AA0407 Then
                MessageBox.Show("There is no disc in the drive." & vbNewLine & _
                                "Please insert a disc and retry", "Free DVD Burner", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                MessageBox.Show(EXCPT.Message & vbNewLine & EXCPT.ErrorCode.ToString("X"), "Free DVD Burner", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            DataStream = Nothing
            Return False
        Finally
            ' The image builder and the format object are released. The result stream handed back
            ' in DataStream stays in use for the burn.
            If Not FSImage Is Nothing AndAlso Runtime.InteropServices.Marshal.IsComObject(FSImage) Then Runtime.InteropServices.Marshal.ReleaseComObject(FSImage)
            If Not DiscFormatData Is Nothing AndAlso Runtime.InteropServices.Marshal.IsComObject(DiscFormatData) Then Runtime.InteropServices.Marshal.ReleaseComObject(DiscFormatData)
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Marquee is used while the image is built, because no percentage is known then. Continuous is
    ''' used once the write reports sector counts.
    ''' </summary>
    Private Sub SetProgressMarquee(ByVal bolMarquee As Boolean)
        If bolMarquee Then
            prgProgress.Style = ProgressBarStyle.Marquee
        Else
            prgProgress.Style = ProgressBarStyle.Continuous
        End If
    End Sub

    ''' <summary>
    ''' The values passed here are percentages. Erase_Update caps its value at 100 before it arrives
    ''' here.
    ''' </summary>
    Private Sub SetProgressValue(ByVal iVal As Integer)
        prgProgress.Value = iVal
    End Sub

    Private Sub SetPercent(ByVal strPercent As String)
        lblPercent.Text = strPercent
    End Sub

    Private Sub SetProgress(ByVal strProgress As String)
        lblProgress.Text = strProgress
    End Sub

    Private Sub EnableCtl(ByRef Ctl As Control, ByVal bolVal As Boolean)
        Ctl.Enabled = bolVal
    End Sub

    Private Sub SetSpeed(ByVal DiscFmt As MsftDiscFormat2Data)
        Dim I As Integer, Speed() As Integer, S As String

        If g_intWriteSpeed = 0 Then
            ReDim Speed(0)
            I = 0
            Try
                For Each S In DiscFmt.SupportedWriteSpeeds
                    ReDim Preserve Speed(I)
                    Speed(I) = Val(S)
                    I += 1
                Next

                If I > 0 Then
                    I -= 1
                    DiscFmt.SetWriteSpeed(Speed(I), False)
                End If
            Catch E As Exception
            End Try

        Else

            Try
                DiscFmt.SetWriteSpeed(g_intWriteSpeed, False)
            Catch E As Exception
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Returns the media state, or 0 when reading it throws, for example with no usable disc. 0 is
    ''' the UNKNOWN state, which the burn loop answers by asking for a disc.
    ''' </summary>
    Private Function GetCurrentDisc(ByVal DiscFmt2Data As IDiscFormat2Data) As IMAPI_FORMAT2_DATA_MEDIA_STATE

        Try
            GetCurrentDisc = DiscFmt2Data.CurrentMediaStatus
        Catch E As Exception
            GetCurrentDisc = 0
        End Try

    End Function

    ''' <summary>
    ''' Ejection errors are swallowed so that the prompt that follows is still shown.
    ''' </summary>
    Private Sub TryEjectMedia()
        Try
            g_DiscRecorder.EjectMedia()
        Catch E As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The burn is still running here only after the user confirmed in FormClosing. Cancellation is
    ''' requested up to 1001 times, pumping messages each time, so Write_Update can see
    ''' CancellationPending and call CancelWrite. The application exits afterwards whether or not
    ''' the worker has finished.
    ''' </summary>
    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim I As Integer

        If (WorkerThread.IsBusy) Then
            For I = 0 To 1000
                WorkerThread.CancelAsync()
                Application.DoEvents()
                If (Not WorkerThread.IsBusy) Then Exit For
            Next
        End If
        Application.Exit()
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If WorkerThread.IsBusy Then
            ' The question is asked only while a burn runs, and No is the default button, so
            ' pressing Enter keeps the window open.
            If MsgBox("Exiting now may result in a corrupt DVD." & vbNewLine & vbNewLine & "Are you sure you want to exit?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Free DVD Burner") = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim bolTmp As Boolean
        ' Defaults for the shared job settings are set before LoadRegSettings runs. g_BurnData is
        ' created here because DoWork and the progress handlers both use it.
        g_intWriteSpeed = 0
        g_uiNOCs = 1
        g_bolEraseRW = False
        g_bolFastErase = True
        g_bolVerify = False
        g_DiscRecorder = Nothing
        g_bolUDF = False
        g_u64ImageSize = 0 : g_u64DiscSize = 0
        g_BurnData = New BurnData

        ' Ensures OLE is initialized on the UI thread before any IMAPI COM object is created on
        ' it.
        Application.OleRequired()

        SetStatusStripStatus("Ready", False)    'Set status bar status

        ' The value is read from the settings registry key and defaults to True when absent. The
        ' wizard is opened by tmrWizard's first tick, once Load has returned.
        bolTmp = GetSetting("Free DVD Burner", "Settings", "StartWithWizard", True)
        mnuFileStartWithWizard.Checked = bolTmp
        If bolTmp Then tmrWizard.Enabled = True

        ' The root node is stored in the tree's Tag. Handlers compare against it to keep the root
        ' from being renamed or removed, and its label becomes the volume name.
        tvwTreeView.Tag = TV_AddNode(Nothing, GetTodayStr, True)    'Add the root node
        tvwTreeView.SelectedNode = tvwTreeView.Tag
        LoadRegSettings()   'Load setting from registry
        ' Autoscaling ran the Resize handler with the scaled size and then scaled the children
        ' once more; laying them out again places them inside the window.
        frmMain_Resize(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Draws the fill gauge to the left of the tree and refreshes the size text under it. When no
    ''' disc size is known, the gauge assumes 700 MB. For example, a 350 MB image with no size gives
    ''' 350 / 700 × 100 = 50.
    ''' </summary>
    Private Sub frmMain_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim gr As Graphics

        gr = e.Graphics
        gr.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        ' A disc size of 0 means none has been read yet: it was reset at Load, or
        ' FreeSectorsOnMedia failed.
        If g_u64DiscSize <> 0 Then
            DrawDiscPercentage(gr, tvwTreeView.Left, ((tvwTreeView.Top + tvwTreeView.Height / 2) - 76), g_u64ImageSize / g_u64DiscSize * 100)
        Else
            DrawDiscPercentage(gr, tvwTreeView.Left, ((tvwTreeView.Top + tvwTreeView.Height / 2) - 76), g_u64ImageSize / (700 * (1024 * 1024)) * 100)
        End If

        Dim S As String

        ' The text shows "- No disc -" whenever no recorder is selected, even if a size was read
        ' earlier.
        If g_DiscRecorder IsNot Nothing Then
            Dim fPerc As Single, DiscSize As ULong, ImageSize As ULong

            ' Both sizes are converted to KB, and 716800 KB is the same 700 MB fallback the gauge
            ' uses. For example, 4,700,372,992 free bytes give 4,590,208 KB, shown as 4482.6 MB.
            If g_u64DiscSize = 0 Then DiscSize = 716800 Else DiscSize = g_u64DiscSize / 1024    'In KB
            ImageSize = g_u64ImageSize / 1024                                                   'In KB
            fPerc = ((ImageSize / 1024) / (DiscSize / 1024)) * 100
            S = String.Format("{0:0.0} MB of {1:0.0} MB ({2:0.0}%)", ImageSize / 1024, DiscSize / 1024, fPerc)
        Else
            S = "- No disc -"
        End If
        lblCurDisc.Text = S
    End Sub

    ''' <summary>
    ''' Lays out every control from the client size. The tree is ClientSize.Width / 3.8 wide and
    ''' sits right of Label1, and the list fills the rest. For example, a width of 950 gives a
    ''' 250-pixel tree. The progress bar, labels and check boxes sit in a band at the bottom.
    ''' </summary>
    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        tvwTreeView.Top = tlsToolStrip.Bottom + 15
        tvwTreeView.Left = Label1.Right + 1
        tvwTreeView.Width = ClientSize.Width / 3.8
        tvwTreeView.Height = ClientSize.Height - (tlsToolStrip.Height + mnuMain.Height) - 150

        lvwListView.Top = tvwTreeView.Top
        lvwListView.Left = tvwTreeView.Right + 10
        lvwListView.Width = ClientSize.Width - (lvwListView.Left + 13)
        lvwListView.Height = tvwTreeView.Height
        ' The list's columns share its width 2 : 1, less 4 pixels. For example, a 600-pixel list
        ' gives columns of 400 and 196.
        lvwListView.Columns(0).Width = lvwListView.Width * (2 / 3)
        lvwListView.Columns(1).Width = (lvwListView.Width * (1 / 3)) - 4

        prgProgress.Top = ClientSize.Height - (tlsToolStrip.Height + mnuMain.Height) - 25
        prgProgress.Left = 13
        prgProgress.Width = ClientSize.Width - 26
        btnStop.Top = prgProgress.Top - 26
        btnStop.Left = (prgProgress.Left + prgProgress.Width) - btnStop.Width + 1

        lblProgress.Top = prgProgress.Top - lblProgress.Height - 1
        lblProgress.Left = prgProgress.Left - 2
        lblPercent.Top = lblProgress.Top
        lblPercent.Left = prgProgress.Left + prgProgress.Width - lblPercent.Width + 3

        chkShutdownPC.Top = ClientSize.Height - 60
        chkShutdownPC.Left = (ClientSize.Width / 2) - (chkShutdownPC.Width / 2)
        lblAfterFinishing.Top = chkShutdownPC.Top
        lblAfterFinishing.Left = chkShutdownPC.Left - (lblAfterFinishing.Width + 66)
        chkEjectDisc.Top = lblAfterFinishing.Top
        chkEjectDisc.Left = chkShutdownPC.Left + chkShutdownPC.Width + 66

        btnBurn.Top = tvwTreeView.Top + tvwTreeView.Height - btnBurn.Height
        ' The burn button is centred in the strip left of the tree, with its bottom aligned to the
        ' tree's bottom.
        btnBurn.Left = (tvwTreeView.Left / 2) - (btnBurn.Width / 2)

        lblCurDiscLabel.Top = btnBurn.Top - lblCurDiscLabel.Height - 30
        lblCurDisc.Top = lblCurDiscLabel.Top + 23

        ' The gauge's position depends on the tree's position, so the whole form is repainted.
        Me.Invalidate()
    End Sub

    Private Sub tmrWizard_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrWizard.Tick

        ' The timer is disabled before the modal dialog opens, because it would keep ticking while
        ' the dialog's message loop runs.
        tmrWizard.Enabled = False
        frmWizard.ShowDialog(Me)

    End Sub

    Private Sub tsbAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAbout.Click
        frmAbout.ShowDialog(Me)
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        frmAbout.ShowDialog(Me)
    End Sub

    Private Sub mnuWebPage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWebPage.Click
        System.Diagnostics.Process.Start("http://www.discworks.example")
    End Sub

    Private Sub mnuFileExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        Me.Close()
    End Sub

    Private Sub tsbStartWizard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbStartWizard.Click
        ' Enabling the timer defers the wizard to its next tick.
        tmrWizard.Enabled = True
    End Sub

    Private Sub mnuFileStartWithWizard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileStartWithWizard.Click
        mnuFileStartWithWizard.Checked = Not mnuFileStartWithWizard.Checked
        ' The toggled choice is saved at once under the same key that Load reads.
        SaveSetting("Free DVD Burner", "Settings", "StartWithWizard", mnuFileStartWithWizard.Checked)
    End Sub

    ''' <summary>
    ''' e.Label is Nothing when an edit ends without a change, so .Length throws. The Catch turns
    ''' that into no action. An empty label is rejected.
    ''' </summary>
    Private Sub tvwTreeView_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles tvwTreeView.AfterLabelEdit
        Try
            If (e.Label.Length < 1) Then
                e.CancelEdit = True
            End If
        Catch
        End Try
    End Sub

    Private Sub tvwTreeView_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwTreeView.AfterSelect
        ShowFilesForNode(e.Node)
        ' The root cannot be removed, so Remove is disabled while it is selected.
        If e.Node Is tvwTreeView.Tag Then
            tsbRemoveItem.Enabled = False : mnuOpRemoveItem.Enabled = False
        Else
            tsbRemoveItem.Enabled = True : mnuOpRemoveItem.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, this clears every node below the root, renames the root to today's date,
    ''' and clears the drive and UDF choices. Speed, copies, erase and verify settings stay as they
    ''' were.
    ''' </summary>
    Private Sub tsbNewJob_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNewJob.Click
        If MessageBox.Show("Do you want to start a new burning job and discard this one?", "Free DVD Burner", _
                            MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            DeleteAllNodes()
            tvwTreeView.Tag.Text = GetTodayStr()
            tvwTreeView.SelectedNode = tvwTreeView.Tag

            'Reset burning parameters
            g_DiscRecorder = Nothing
            g_bolUDF = False

            ShowFilesForNode(tvwTreeView.Tag)
            SomethingSelected()

        End If
    End Sub

    Private Sub tsbAddFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAddFiles.Click
        AddFiles(Me)
    End Sub

    Private Sub tsbAddFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAddFolder.Click
        AddFolder(Me)
    End Sub

    Private Sub mnuOpAddFiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOpAddFiles.Click
        AddFiles(Me)
    End Sub

    Private Sub mnuOpAddFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOpAddFolder.Click
        AddFolder(Me)
    End Sub

    Private Sub mnuOpNewJob_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpNewJob.Click
        tsbNewJob_Click(sender, e)
    End Sub

    Private Sub mnuOpStartTheWizard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpStartTheWizard.Click
        tsbStartWizard_Click(sender, e)
    End Sub

    Private Sub tsbSelDrive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSelDrive.Click
        ' The same modal form serves both the drive command and the parameters command, and the
        ' value placed in its Tag before ShowDialog is the only difference.
        frmOneStep.Tag = WZ_CHILD_FORM.WCF_SELDRIVE
        frmOneStep.ShowDialog(Me)
    End Sub

    Private Sub mnuOpSelectDrive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpSelectDrive.Click
        tsbSelDrive_Click(sender, e)
    End Sub

    Private Sub tsbParameters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbParameters.Click
        frmOneStep.Tag = WZ_CHILD_FORM.WCF_PARAMS
        frmOneStep.ShowDialog(Me)
    End Sub

    Private Sub mnuOpEditParams_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOpEditParams.Click
        tsbParameters_Click(sender, e)
    End Sub

    ''' <summary>
    ''' The Remove commands follow focus. The list needs a selected row, and the tree needs a
    ''' non-root selection. tsbRemoveItem_Click uses tree focus to decide what to remove.
    ''' </summary>
    Private Sub lvwListView_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwListView.GotFocus
        If lvwListView.SelectedItems.Count > 0 Then
            tsbRemoveItem.Enabled = True : mnuOpRemoveItem.Enabled = True
        Else
            tsbRemoveItem.Enabled = False : mnuOpRemoveItem.Enabled = False
        End If
    End Sub


    Private Sub lvwListView_ItemSelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvwListView.ItemSelectionChanged
        If e.IsSelected = False Then
            tsbRemoveItem.Enabled = False : mnuOpRemoveItem.Enabled = False
        Else
            tsbRemoveItem.Enabled = True : mnuOpRemoveItem.Enabled = True
        End If
    End Sub

    Private Sub lvwListView_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwListView.LostFocus
        tsbRemoveItem.Enabled = False : mnuOpRemoveItem.Enabled = False
    End Sub

    Private Sub lvwListView_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwListView.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' The context menu opens at the screen position of the cursor, not at the click's
            ' control coordinates.
            mnuLV.Show(Cursor.Position.X, Cursor.Position.Y)
        End If
        tsbRemoveItem.Enabled = True : mnuOpRemoveItem.Enabled = True
    End Sub

    Private Sub tvwTreeView_BeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles tvwTreeView.BeforeLabelEdit
        ' Cancelling here stops the root label from ever entering edit mode.
        If e.Node Is tvwTreeView.Tag Then e.CancelEdit = True
    End Sub

    Private Sub tvwTreeView_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvwTreeView.GotFocus
        If tvwTreeView.SelectedNode Is tvwTreeView.Tag Then
            tsbRemoveItem.Enabled = False : mnuOpRemoveItem.Enabled = False
        Else
            tsbRemoveItem.Enabled = True : mnuOpRemoveItem.Enabled = True
        End If
    End Sub

    Private Sub tvwTreeView_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvwTreeView.LostFocus
        tsbRemoveItem.Enabled = False : mnuOpRemoveItem.Enabled = False
    End Sub

    Private Sub tvwTreeView_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvwTreeView.MouseClick
        ' A click beside the nodes keeps the selected folder.
        tvwTreeView.SelectedNode = If(tvwTreeView.GetNodeAt(e.X, e.Y), tvwTreeView.SelectedNode)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Rename and Remove in the context menu are disabled for the root.
            If (tvwTreeView.SelectedNode Is tvwTreeView.Tag) Then
                mnuTV_Rename.Enabled = False : mnuTV_Remove.Enabled = False
            Else
                mnuTV_Rename.Enabled = True : mnuTV_Remove.Enabled = True
            End If
            mnuTV.Show(Cursor.Position.X, Cursor.Position.Y)
        End If
        If tvwTreeView.SelectedNode Is tvwTreeView.Tag Then
            tsbRemoveItem.Enabled = False : mnuOpRemoveItem.Enabled = False
        Else
            tsbRemoveItem.Enabled = True : mnuOpRemoveItem.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Picks the first free name among the children of the selected folder, then adds it and starts
    ''' its label edit. For example, if "New Folder" and "New Folder (2)" exist, the counter goes 2,
    ''' 3 and yields "New Folder (3)".
    ''' </summary>
    Private Sub mnuTV_NewFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTV_NewFolder.Click
        Dim Node As TreeNode = tvwTreeView.SelectedNode, strNewName As String, uiNum As UInteger = 1
        strNewName = "New Folder"
        While FS_FolderExists(strNewName, Node)
            uiNum += 1
            strNewName = "New Folder (" & uiNum & ")"
        End While

        TV_AddNode(Node, strNewName, False).BeginEdit()
    End Sub

    Private Sub mnuTV_Rename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTV_Rename.Click
        tvwTreeView.SelectedNode.BeginEdit()
    End Sub

    Private Sub mnuTV_Remove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTV_Remove.Click
        DeleteNode(tvwTreeView.SelectedNode)
    End Sub

    Private Sub mnuLV_Remove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLV_Remove.Click
        ' Passes the index of the first selected row, together with the selected tree node, to
        ' FS_DeleteFile.
        FS_DeleteFile(tvwTreeView.SelectedNode, lvwListView.SelectedItems(0).Index)
    End Sub

    ''' <summary>
    ''' Drops only the selected folder's own files; its subfolders stay. The sum of their sizes is
    ''' taken before the count is cleared and is then subtracted from g_u64ImageSize. The changed
    ''' NODEDATA is stored back into the node's Tag, and the form is repainted for the gauge.
    ''' </summary>
    Private Sub mnuLV_RemoveAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLV_RemoveAll.Click
        Dim ND As NODEDATA = tvwTreeView.SelectedNode.Tag, u64Size As Long = 0
        u64Size = CalculateNodeDirectFilesSizes(tvwTreeView.SelectedNode) : ND.uCount = 0
        ReDim ND.NodeFiles(0)
        tvwTreeView.SelectedNode.Tag = ND
        g_u64ImageSize -= u64Size
        Me.Invalidate()
        ShowFilesForNode(tvwTreeView.SelectedNode)
        SomethingSelected()
    End Sub

    Private Sub mnuOpRemoveItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOpRemoveItem.Click
        tsbRemoveItem_Click(sender, e)
    End Sub

    Private Sub tsbRemoveItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbRemoveItem.Click
        ' The tree holds focus while a folder is being worked on, so a focused tree means a folder
        ' is removed; otherwise the selected file is removed.
        If tvwTreeView.Focused Then
            mnuTV_Remove_Click(sender, e)
        Else
            mnuLV_Remove_Click(sender, e)
        End If
    End Sub

    Private Sub tsbBurn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbBurn.Click
        btnBurn_Click(sender, e)
    End Sub

    Private Sub mnuOpStartBurning_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOpStartBurning.Click
        btnBurn_Click(sender, e)
    End Sub

    Private Sub btnBurn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBurn.Click
        'Disable and hide controls during burning operation
        EnterBurn()

        'Prepare a file system image
        SetStatusStripStatus("Preparing disc image...", False)
        SetProgressMarquee(True)
        SetPercent("")
        SetProgress("Adding files...")
        Application.DoEvents()
        ' btnStop.Checked is the only stop signal that AddNodeToImage and CreateISO read, so it is
        ' cleared before building starts.
        btnStop.Checked = False
        btnStop.Visible = True
        ' Every early exit calls ExitBurn, because RunWorkerCompleted, which normally does that,
        ' runs only after RunWorkerAsync.
        If CreateISO(g_BurnData.stmISO) = False Then ExitBurn() : Exit Sub
        btnStop.Visible = False
        If btnStop.Checked Then ExitBurn() : Exit Sub
        ' The stream is checked again after a successful build, and an empty one ends the burn.
        If g_BurnData.stmISO Is Nothing Then
            MessageBox.Show("Error occurred during preparing disc image." & vbNewLine & "Aborting.", "Free DVD Burner", _
                             MessageBoxButtons.OK, MessageBoxIcon.Exclamation) : ExitBurn() : Exit Sub
        End If

        'Burn the finalized image
        SetStatusStripStatus("Burning data to disc...", False)
        SetProgressMarquee(False)
        SetPercent("0 %")
        SetProgress("Burning data to disc...")
        Application.DoEvents()
        ' From here the burn continues in DoWork. RunWorkerCompleted calls ExitBurn at the end.
        WorkerThread.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' For each copy, DoWork waits for a disc and handles a non-blank disc, erasing only erasable
    ''' media and only when g_bolEraseRW is set. It then checks free space, sets speed and
    ''' verification, and writes. GoTo CheckDisc repeats all checks for the same copy after an erase
    ''' or a Retry. e.Result starts at -1, so any Return reports failure, and it becomes 0 only
    ''' after the last copy. The Finally block releases the image stream, so each burn needs a new
    ''' CreateISO.
    ''' </summary>
    Private Sub WorkerThread_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles WorkerThread.DoWork
        Dim DiscFormatData As MsftDiscFormat2Data = Nothing, BurnVerification As IBurnVerification = Nothing, uiCurStep As Integer
        Dim StreamStats As ComTypes.STATSTG = Nothing

        e.Result = -1
        Try
            With e
                DiscFormatData = New MsftDiscFormat2DataClass
                DiscFormatData.Recorder = g_DiscRecorder
                DiscFormatData.ClientName = "Free DVD Burner"
                For uiCurStep = 0 To g_uiNOCs - 1
CheckDisc:
                    ' While no readable disc is present, the tray is ejected and the user is asked
                    ' to insert one. Cancel ends the burn.
                    While (GetCurrentDisc(DiscFormatData) = IMAPI_FORMAT2_DATA_MEDIA_STATE.IMAPI_FORMAT2_DATA_MEDIA_STATE_UNKNOWN)
                        TryEjectMedia()
                        If (MessageBox.Show("Please insert a blank disc and press ""Retry"" to continue.", "Free DVD Burner", _
                                            MessageBoxButtons.RetryCancel, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1) <> Windows.Forms.DialogResult.Retry) Then
                            Return
                        End If
                    End While

                    ' A non-blank disc leads to one of three outcomes: replace a disc that cannot
                    ' be erased, replace an erasable one when erasing is off, or erase it.
                    If (DiscFormatData.MediaHeuristicallyBlank = False) Then
                        If IsDiscErasable(DiscFormatData.CurrentPhysicalMediaType) = False Then
                            TryEjectMedia()
                            If (MessageBox.Show("The disc in the drive is not empty and can not be erased." & vbNewLine & "Please replace it by another empty or erasable (RW type) one.", "Free DVD Burner", _
                                                MessageBoxButtons.RetryCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) <> Windows.Forms.DialogResult.Retry) Then
                                Return
                            End If
                            GoTo CheckDisc
                        Else
                            If g_bolEraseRW = False Then
                                TryEjectMedia()
                                If (MessageBox.Show("The disc in the drive is not empty." & vbNewLine & "Please replace it by another empty one, or choose to erase RW discs in drive options.", "Free DVD Burner", _
                                                    MessageBoxButtons.RetryCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) <> Windows.Forms.DialogResult.Retry) Then
                                    Return
                                End If
                                GoTo CheckDisc
                            Else
                                ' Erasing is full when fast erase is off, and its progress goes to
                                ' Erase_Update. Finally also runs when GoTo leaves the Try, so the
                                ' handler is removed and the eraser released before the checks
                                ' repeat on the erased disc.
                                Dim Eraser As MsftDiscFormat2Erase = New MsftDiscFormat2EraseClass

                                Try
                                    Eraser.ClientName = "Free DVD Burner"
                                    Eraser.FullErase = IIf(g_bolFastErase = False, True, False)
                                    Eraser.Recorder = g_DiscRecorder

                                    AddHandler CType(Eraser, DiscFormat2Erase_Event).Update, AddressOf Erase_Update

                                    Eraser.EraseMedia()
                                    GoTo CheckDisc
                                Catch EXCPT As System.Runtime.InteropServices.COMException
                                    TryEjectMedia()
                                    If MessageBox.Show(EXCPT.Message, "Free DVD Burner", _
                                                       MessageBoxButtons.RetryCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Cancel Then
                                        Return
                                    Else
                                        GoTo CheckDisc
                                    End If
                                Finally
                                    RemoveHandler CType(Eraser, DiscFormat2Erase_Event).Update, AddressOf Erase_Update
                                    If Not Eraser Is Nothing AndAlso Runtime.InteropServices.Marshal.IsComObject(Eraser) Then Runtime.InteropServices.Marshal.ReleaseComObject(Eraser) : Eraser = Nothing
                                End Try
                            End If
                        End If
                    End If

                    Try
                        ' Free space is the free sector count times 2048 bytes. For example,
                        ' 2,295,104 sectors give 4,700,372,992 bytes.
                        g_u64DiscSize = 2048 * CUInt(DiscFormatData.FreeSectorsOnMedia)
                    Catch t As Exception
                        g_u64DiscSize = 0
                    End Try

                    Try
                        ' Stat fills cbSize with the image length. If Stat fails, cbSize is set
                        ' one byte above the free space, so the check below asks for another disc.
                        g_BurnData.stmISO.Stat(StreamStats, 0)
                    Catch t As Exception
                        StreamStats.cbSize = g_u64DiscSize + 1
                    End Try
                    ' The image must be strictly smaller than the free space. With 4,700,372,992
                    ' free bytes, an image of exactly that size is rejected, and a free size of 0
                    ' rejects every image.
                    If g_u64DiscSize <= StreamStats.cbSize Then
                        If (MessageBox.Show("The capacity of the inserted disc is smaller than the total size of the selected files and folders." & vbNewLine & "Please, insert another disc with larger capacity.", "Free DVD Burner", _
                                            MessageBoxButtons.RetryCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) <> Windows.Forms.DialogResult.Retry) Then
                            Return
                        Else
                            GoTo CheckDisc
                        End If
                    End If

                    ' The message is stored before the report because ProgressChanged reads it
                    ' from g_BurnData. That handler also re-reads the free space to redraw the
                    ' gauge.
                    g_BurnData.WorkTask = TASK.PREPARE_FOR_NEW_BURN
                    g_BurnData.strMessage = String.Format("Burning data (Copy {0} of {1}) ...", uiCurStep + 1, g_uiNOCs)
                    ' Each report carries its task, since the worker may change g_BurnData.WorkTask before
                    ' the UI thread reads it.
                    WorkerThread.ReportProgress(0, g_BurnData.WorkTask)

                    SetSpeed(DiscFormatData)

                    ' Buffer underrun protection is switched on for each copy. A recorder that
                    ' refuses the setting is ignored.
                    Try : DiscFormatData.BufferUnderrunFreeDisabled = False : Catch : End Try

                    ' The copy number is 1-based for the progress text shown while writing.
                    g_BurnData.uiCurCopyNum = uiCurStep + 1

                    Try
                        ' Verification is set through the IBurnVerification interface of the same
                        ' object. If that fails, the user is told only when verification was
                        ' requested, and the burn goes on without it.
                        BurnVerification = DiscFormatData

                        If g_bolVerify = True Then
                            BurnVerification.BurnVerificationLevel = IMAPI_BURN_VERIFICATION_LEVEL.IMAPI_BURN_VERIFICATION_FULL
                        Else
                            BurnVerification.BurnVerificationLevel = IMAPI_BURN_VERIFICATION_LEVEL.IMAPI_BURN_VERIFICATION_NONE
                        End If
                    Catch EXCPT As Exception
                        If g_bolVerify = True Then MessageBox.Show("Verification can not be done because your platform doesn't support it!" & vbNewLine & vbNewLine & "Please install the latest Windows updates and retry, or disable verification from drive options.", "Free DVD Burner", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End Try

                    Try
                        ' Write blocks until the disc is written or CancelWrite is called. The
                        ' handler is attached only for this call and removed in Finally, so the
                        ' next copy does not attach it twice.
                        AddHandler CType(DiscFormatData, DiscFormat2Data_Event).Update, AddressOf Write_Update
                        DiscFormatData.Write(g_BurnData.stmISO)
                    Catch EXCPT As Runtime.InteropServices.COMException
                        MessageBox.Show("Error occurred while burning data." & vbNewLine & vbNewLine & EXCPT.Message, "Free DVD Burner", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ' A failed or cancelled copy ends the burn, which is then reported as failed.
                        Return

                    Finally
                        RemoveHandler CType(DiscFormatData, DiscFormat2Data_Event).Update, AddressOf Write_Update
                    End Try

                    g_BurnData.WorkTask = TASK.ENDING_A_COPY : WorkerThread.ReportProgress(0, g_BurnData.WorkTask)

                    ' After every copy except the last, the disc is ejected and the next one
                    ' requested. Cancel ends with e.Result still -1.
                    If ((g_uiNOCs > 1) And (uiCurStep < (g_uiNOCs - 1))) Then
                        g_DiscRecorder.EjectMedia()
                        If (MessageBox.Show("Please, insert a new disc to burn the next copy and then press ""OK"" to continue.", "Free DVD Burner", _
                                            MessageBoxButtons.OKCancel, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Cancel) Then
                            Return
                        End If
                    End If
                Next

                e.Result = 0
            End With
        Catch Excpt As Runtime.InteropServices.COMException
            MessageBox.Show(Excpt.Message, "Free DVD Burner", _
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            e.Result = Excpt.ErrorCode
        Finally
            If Not g_BurnData.stmISO Is Nothing Then
                ' FinalReleaseComObject drops every runtime reference to the image stream. The
                ' field is then cleared, so the next btnBurn_Click has to build a new image.
                If Runtime.InteropServices.Marshal.IsComObject(g_BurnData.stmISO) Then Runtime.InteropServices.Marshal.FinalReleaseComObject(g_BurnData.stmISO)
                g_BurnData.stmISO = Nothing
            End If
            If Not DiscFormatData Is Nothing Then
                If System.Runtime.InteropServices.Marshal.IsComObject(DiscFormatData) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(DiscFormatData)
                DiscFormatData = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The disc is ejected when chosen, whatever the outcome. The shutdown command runs only when
    ''' e.Result is 0. A COM error code in e.Result counts as a failure, and a cancelled run shows
    ''' no message. ExitBurn always runs last.
    ''' </summary>
    Private Sub WorkerThread_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles WorkerThread.RunWorkerCompleted
        If (chkEjectDisc.CheckState = CheckState.Checked) Then g_DiscRecorder.EjectMedia()
        If Not (e.Error Is Nothing) Then
            MessageBox.Show("An error occurred during processing." & vbCrLf & "Message: " & e.Error.Message, "Free DVD Burner", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            If (e.Cancelled = False) Then
                If CInt(e.Result) = 0 Then
                    If chkShutdownPC.CheckState = CheckState.Checked Then
                        Process.Start("shutdown", "-s")
                    End If
                    MessageBox.Show("Operation completed successfully.", "Free DVD Burner", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show("Error Burning Disc!", "Free DVD Burner", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End If

        ExitBurn()

    End Sub

    ''' <summary>
    ''' Raised by the eraser during EraseMedia on the worker thread; it reports ERASING_DISC with a
    ''' percentage. Math.Max turns an estimate of 0 into 1, so a zero estimate never divides by
    ''' zero.
    ''' </summary>
    Private Sub Erase_Update(<MarshalAs(UnmanagedType.IDispatch)> ByVal sender As Object, ByVal iElapsedSeconds As Integer, ByVal iEstimatedTotalSeconds As Integer)
        ' Elapsed over estimated time, at most 100. For example, 30 of 120 seconds gives 25.
        Dim percentComplete As Integer = CType(Math.Min(iElapsedSeconds / Math.Max(iEstimatedTotalSeconds, 1) * 100, 100), Integer)
        g_BurnData.WorkTask = TASK.ERASING_DISC
        WorkerThread.ReportProgress(percentComplete, g_BurnData.WorkTask)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Raised during Write on the worker thread. When cancellation has been requested, as
    ''' FormClosed does, it calls CancelWrite, which stops the running Write in DoWork. Otherwise it
    ''' copies the sector positions and the current action into g_BurnData for ProgressChanged to
    ''' turn into text and a percentage.
    ''' </summary>
    Sub Write_Update(ByVal Sender As Object, ByVal Progress As Object)
        Dim EventArgs As IDiscFormat2DataEventArgs
        If WorkerThread.CancellationPending Then
            Dim DiscFmt As IDiscFormat2Data = CType(Sender, IDiscFormat2Data)
            DiscFmt.CancelWrite()
            Exit Sub
        End If
        EventArgs = CType(Progress, IDiscFormat2DataEventArgs)
        g_BurnData.WorkTask = TASK.WRITING_DISC
        g_BurnData.lStartLBA = EventArgs.StartLba
        g_BurnData.lLastWrittenLBA = EventArgs.LastWrittenLba
        g_BurnData.lSectorCount = EventArgs.SectorCount
        g_BurnData.CurrentAction = EventArgs.CurrentAction
        WorkerThread.ReportProgress(0, g_BurnData.WorkTask)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. e.UserState carries the task that was current when the report was
    ''' made.
    ''' </summary>
    Private Sub WorkerThread_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles WorkerThread.ProgressChanged

        Select Case e.UserState
            Case TASK.ERASING_DISC
                SetProgress("Erasing disc...")
                SetPercent(String.Format("{0} %", e.ProgressPercentage)) : SetProgressValue(e.ProgressPercentage)
                Application.DoEvents()
            Case TASK.PREPARE_FOR_NEW_BURN
                ' A separate format object is created on the UI thread only to read the free space
                ' of the disc about to be written. The gauge is then redrawn with the new size and
                ' the object is released right away.
                Dim DiscFormatData As IDiscFormat2Data = New MsftDiscFormat2DataClass
                SetProgress(g_BurnData.strMessage)
                SetStatusStripStatus(g_BurnData.strMessage, True)
                SetPercent("0 %")
                prgProgress.Value = 0
                Application.DoEvents()
                Try
                    DiscFormatData.Recorder = g_DiscRecorder
                    g_u64DiscSize = 2048 * CUInt(DiscFormatData.FreeSectorsOnMedia)
                Catch t As Exception
                    g_u64DiscSize = 0
                Finally
                    If Not DiscFormatData Is Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(DiscFormatData) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(DiscFormatData)
                End Try
                Me.Invalidate()
                Application.DoEvents()

            Case TASK.WRITING_DISC
                ' Every write action except writing data clears the percentage and shows only a
                ' phase name.
                If g_BurnData.CurrentAction = IMAPI_FORMAT2_DATA_WRITE_ACTION.IMAPI_FORMAT2_DATA_WRITE_ACTION_CALIBRATING_POWER Then

                    SetPercent("")
                    SetProgress("Calibrating laser...")

                ElseIf g_BurnData.CurrentAction = IMAPI_FORMAT2_DATA_WRITE_ACTION.IMAPI_FORMAT2_DATA_WRITE_ACTION_FINALIZATION Then
                    SetPercent("")
                    SetProgress("Finalization...")
                ElseIf g_BurnData.CurrentAction = IMAPI_FORMAT2_DATA_WRITE_ACTION.IMAPI_FORMAT2_DATA_WRITE_ACTION_FORMATTING_MEDIA Then
                    SetPercent("")
                    SetProgress("Formatting media...")
                ElseIf g_BurnData.CurrentAction = IMAPI_FORMAT2_DATA_WRITE_ACTION.IMAPI_FORMAT2_DATA_WRITE_ACTION_INITIALIZING_HARDWARE Then
                    SetPercent("")
                    SetProgress("Initializing hardware...")
                ElseIf g_BurnData.CurrentAction = IMAPI_FORMAT2_DATA_WRITE_ACTION.IMAPI_FORMAT2_DATA_WRITE_ACTION_VALIDATING_MEDIA Then
                    SetPercent("")
                    SetProgress("Validating media...")

                ElseIf (g_BurnData.CurrentAction = IMAPI_FORMAT2_DATA_WRITE_ACTION.IMAPI_FORMAT2_DATA_WRITE_ACTION_VERIFYING) Then
                    SetPercent("")
                    SetProgress("Verifying...")
                ElseIf g_BurnData.CurrentAction = IMAPI_FORMAT2_DATA_WRITE_ACTION.IMAPI_FORMAT2_DATA_WRITE_ACTION_COMPLETED Then
                    SetPercent("")
                    SetProgress("Completed.")
                ElseIf g_BurnData.CurrentAction = IMAPI_FORMAT2_DATA_WRITE_ACTION.IMAPI_FORMAT2_DATA_WRITE_ACTION_WRITING_DATA Then
                    ' The percentage is sectors written over sectors to write. For example,
                    ' StartLba 0, LastWrittenLba 1,147,552 and SectorCount 2,295,104 give
                    ' 114,755,200 / 2,295,104 = 50. The guards below avoid dividing by zero and
                    ' showing negative values.
                    Dim lSecWritten As Long = g_BurnData.lLastWrittenLBA - g_BurnData.lStartLBA, iPerc As Integer

                    SetProgress(String.Format("Burning data (Copy {0} of {1}) ...", g_BurnData.uiCurCopyNum, g_uiNOCs))

                    If (lSecWritten > 0) And (g_BurnData.lSectorCount > 0) Then
                        iPerc = (100 * lSecWritten) / g_BurnData.lSectorCount
                        SetPercent(String.Format("{0} %", iPerc))
                        prgProgress.Value = iPerc
                    Else
                        SetPercent("0 %")
                        prgProgress.Value = 0
                    End If
                End If
                Application.DoEvents()

            ' The end of a copy needs no display change, only a message pump.
            Case TASK.ENDING_A_COPY
                Application.DoEvents()
        End Select
    End Sub

End Class
