Imports System.IO
Imports System.Reflection
Imports DiscUtils.Iso9660
Imports fDVDb

''' <summary>One short test a job of shared/JOBS.md, through the program's own forms and handlers.</summary>
Public Class Jobs

    ''' <summary>
    ''' Builds the date in the form the program uses for its default root and disc label, with the
    ''' invariant culture so the month is always the English abbreviation whatever the machine's
    ''' culture.
    ''' </summary>
    Private Shared Function Today() As String
        Return Date.Today.ToString("MMM d, yyyy", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' StartState is filled only by the call to UI.Main that first shows the window, so it holds
    ''' the title, root text, status, recorder label, disc label and the name of the dialog that
    ''' opened with the window, from that first showing.
    ''' </summary>
    <Fact> Sub Start_ShowsTheMainWindowThenTheWizard()
        UI.Run(Sub()
                   Dim m = UI.Main()
                   Assert.Equal("Free DVD Burner|" & Today() & "|Ready|- Not selected yet -|- No disc -|frmWizard", UI.StartState)
                   ' Collects the names of the controls that do not lie wholly inside the client
                   ' area, so a failure names them instead of only reporting false.
                   Assert.Empty(New Control() {m.btnStop, m.lblPercent, m.lvwListView}.Where(Function(c) Not m.ClientRectangle.Contains(c.Bounds)).Select(Function(c) c.Name))
                   ' Each label to the left of the tree view must end before the tree view begins,
                   ' so none of them is drawn over it.
                   Assert.Empty(New Control() {m.Label1, m.lblRecorder, m.lblCurDiscLabel, m.lblCurDisc}.Where(Function(c) c.Right > m.tvwTreeView.Left).Select(Function(c) c.Name))
               End Sub)
    End Sub

    <Fact> Sub StartWithWizard_MenuAndWelcomeBoxToggleAndSaveTheSetting()
        UI.Run(Sub()
                   Dim m = UI.Fresh()
                   ' The setting is read back as "False" after one click, so the menu item was
                   ' checked before and each click saves the new state at once.
                   m.mnuFileStartWithWizard.PerformClick()
                   Assert.Equal("False", GetSetting("Free DVD Burner", "Settings", "StartWithWizard"))
                   ' Starts True so that the later Assert.False proves the welcome page's box was
                   ' read as unchecked, matching the setting just turned off.
                   Dim box As Boolean = True
                   UI.OnDialog(Sub(f)
                                   Dim chk = Global.fDVDb.My.MyProject.Forms.frmWz1Welcome.chkNextTimeWizard
                                   box = chk.Checked
                                   ' OnClick is protected, so it is called through reflection; it
                                   ' runs the check box's own click handling, toggling it as a
                                   ' user's click would, before the wizard is closed.
                                   chk.GetType().GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(chk, {EventArgs.Empty})
                                   UI.Press(f, "Close")
                               End Sub)
                   m.tsbStartWizard.PerformClick()
                   ' The menu check is polled with WaitFor, which pumps messages, because the
                   ' wizard's closing work has to run before the menu item reflects the box.
                   Assert.True(UI.WaitFor(Function() m.mnuFileStartWithWizard.Checked))
                   Assert.False(box)
                   Assert.Equal("True", GetSetting("Free DVD Burner", "Settings", "StartWithWizard"))
               End Sub)
    End Sub

    <Fact> Sub SelectDrive_ShowsTheRecorderAndTheDiscSpace()
        UI.Run(Sub()
                   ' The disc reports 51200 sectors with used=10, so it is not empty and the drive
                   ' dialog refuses it while erasing is off.
                   Dim m = UI.Fresh("sectors=51200", "used=10")
                   ' A refused disc keeps the dialog open for another choice.
                   Dim stayed As Boolean
                   UI.OnDialog(Sub(f)
                                   ' The answer for the refusal's message box is queued before OK
                                   ' is pressed, because that message box is modal and Press does
                                   ' not return until it is closed.
                                   UI.Answer("OK")
                                   UI.Press(f, "OK")
                                   stayed = f.Visible AndAlso Not f.IsDisposed AndAlso f.DialogResult = DialogResult.None
                                   UI.Press(f, "Cancel")
                               End Sub)
                   m.tsbSelDrive.PerformClick()
                   Assert.True(stayed)
                   ' After this line the disc is no longer reported as used, so the next selection
                   ' is accepted.
                   File.AppendAllText(Path.Combine(UI.Recorders, "dvd", "drive.txt"), "used=0" & vbLf)
                   ' Adding files stays disabled until a recorder has been accepted.
                   Assert.False(m.tsbAddFiles.Enabled)
                   UI.SelectDrive(m)
                   Assert.Equal(Path.Combine(UI.Recorders, "dvd") & " [Stand-in, dvd]", m.lblRecorder.Text)
                   ' The disc size is sectors times 2048 bytes: 51200 × 2048 = 104857600 bytes,
                   ' which is the 100.0 MB in the label below.
                   Assert.Equal(CULng(51200 * 2048), g_u64DiscSize)
                   ' Refresh redraws the window so the disc label is up to date before it is read.
                   m.Refresh()
                   ' String.Format uses the current culture, as the program does, so the decimal
                   ' separator matches; nothing is added yet, so used and percent are both 0.
                   Assert.Equal(String.Format("{0:0.0} MB of {1:0.0} MB ({2:0.0}%)", 0, 100, 0), m.lblCurDisc.Text)
                   Assert.True(m.tsbAddFiles.Enabled AndAlso m.tsbAddFolder.Enabled)
                   ' Opened again, with another recorder listed before it, the dialog shows the chosen one.
                   Directory.CreateDirectory(Path.Combine(UI.Recorders, "cd"))
                   File.Copy(Path.Combine(UI.Recorders, "dvd", "drive.txt"), Path.Combine(UI.Recorders, "cd", "drive.txt"))
                   Dim shown As String = Nothing
                   UI.OnDialog(Sub(f)
                                   ' Read while the dialog is open: it must show the recorder
                                   ' chosen before, not the first one listed.
                                   shown = Global.fDVDb.My.MyProject.Forms.frmWz2SelectDrv.cmbDrives.Text
                                   UI.Press(f, "Cancel")
                               End Sub)
                   m.tsbSelDrive.PerformClick()
                   Assert.Equal(m.lblRecorder.Text, shown)
               End Sub)
    End Sub

    <Fact> Sub DriveOptions_ShowTheDiscAndKeepTheChoices()
        UI.Run(Sub()
                   UI.Fresh()
                   Dim seen As New List(Of String)
                   ' Opens the drive dialog and, from it, the options dialog; records the media
                   ' name and speed list, and when choose is True sets speed, copies, erase and
                   ' verify before OK, otherwise cancels.
                   Dim options = Sub(choose As Boolean)
                                     UI.OnDialog(Sub(f)
                                                     ' Queued inside the outer handler, before the More
                                                     ' Options click, so it is waiting when the nested
                                                     ' modal options dialog opens.
                                                     UI.OnDialog(Sub(o)
                                                                     Dim d = DirectCast(o, frmDrvOptions)
                                                                     seen.Add(d.lblMedia.Text & ": " & String.Join(", ", d.cmbSpeed.Items.Cast(Of String)))
                                                                     If choose Then
                                                                         d.cmbSpeed.SelectedIndex = 2 : d.nudCopies.Value = 2 : d.chkEraseRW.Checked = True : d.chkVerify.Checked = True
                                                                     End If
                                                                     UI.Press(o, If(choose, "OK", "Cancel"))
                                                                 End Sub)
                                                     Global.fDVDb.My.MyProject.Forms.frmWz2SelectDrv.btnMoreOptions.PerformClick()
                                                     UI.Press(f, "Cancel")
                                                 End Sub)
                                     ' Main returns the same window Fresh set up, which this
                                     ' lambda does not otherwise hold.
                                     Main().tsbSelDrive.PerformClick()
                                 End Sub
                   options(True)
                   ' The speed list for the DVD+RW disc starts with Maximum speed, so index 2
                   ' below picks the third entry, 4x.
                   Assert.Equal("DVD+RW: Maximum speed, 2x (2720 KB/s), 4x (5440 KB/s), 8x (10880 KB/s), 16x (21760 KB/s)", seen(0))
                   ' Choosing 4x stores 4 × 680 = 2720 in the global, not the 5440 KB/s shown in
                   ' the list.
                   Assert.Equal(4 * 680, g_intWriteSpeed)
                   Assert.Equal(2UI, g_uiNOCs)
                   g_bolEraseRW = False : g_bolVerify = False
                   ' The globals are cleared and then reloaded from the saved settings, so they
                   ' come back True only if OK saved the choices; fast erase was set True by
                   ' Fresh.
                   LoadRegSettings()
                   Assert.True(g_bolEraseRW AndAlso g_bolVerify AndAlso g_bolFastErase)
                   ' An empty media line leaves the options dialog with an unknown media type and
                   ' only the Maximum speed entry.
                   File.AppendAllText(Path.Combine(UI.Recorders, "dvd", "drive.txt"), "media=" & vbLf)
                   options(False)
                   Assert.Equal("Unknown Media Type: Maximum speed", seen(1))
               End Sub)
    End Sub

    <Fact> Sub Wizard_LeadsThroughThePagesAndChecksTheDrive()
        UI.Run(Sub()
                   Dim m = UI.Fresh("used=10")
                   Dim drive = Path.Combine(UI.Recorders, "dvd")
                   ' Moving the recorder's folder away leaves no recorder to find, so Next on the
                   ' drive page is refused.
                   Directory.Move(drive, Path.Combine(UI.Temp, "dvd.out"))
                   Dim pages As New List(Of String)
                   UI.OnDialog(Sub(f)
                                   Dim w = DirectCast(f, frmWizard)
                                   ' Clicks Next and records the page the wizard's Tag names after
                                   ' the click, so a refused Next records the same page again.
                                   Dim [next] = Sub()
                                                    w.btnNext.PerformClick()
                                                    pages.Add(CType(w.Tag, WZ_CHILD_FORM).ToString())
                                                End Sub
                                   [next]()
                                   ' The first Next leaves the welcome page; this one is refused
                                   ' for lack of a recorder, and its message box is answered OK.
                                   UI.Answer("OK") : [next]()
                                   Directory.Move(Path.Combine(UI.Temp, "dvd.out"), drive)
                                   ' With the folder back, Refresh lists the recorder again.
                                   Global.fDVDb.My.MyProject.Forms.frmWz2SelectDrv.btnRefresh.PerformClick()
                                   ' Refused again because the disc is used and erasing is off;
                                   ' the message box is answered OK.
                                   UI.Answer("OK") : [next]()
                                   ' Turning erasing on lets the used disc pass the drive page's
                                   ' check.
                                   g_bolEraseRW = True
                                   [next]() : [next]() : [next]()
                                   ' Prev goes back from the finish page to the parameters page,
                                   ' the seventh entry.
                                   w.btnPrev.PerformClick() : pages.Add(CType(w.Tag, WZ_CHILD_FORM).ToString())
                                   UI.Press(w, "Close")
                               End Sub)
                   m.tsbStartWizard.PerformClick()
                   ' The handler runs on its own dispatch, so the page count and the wizard's
                   ' closing are awaited while messages are pumped.
                   Assert.True(UI.WaitFor(Function() pages.Count = 7 AndAlso Not Application.OpenForms.OfType(Of frmWizard).Any()))
                   Assert.Equal("WCF_SELDRIVE WCF_SELDRIVE WCF_SELDRIVE WCF_ADDFILES WCF_PARAMS WCF_FINISH WCF_PARAMS", String.Join(" ", pages))
                   ' The messages are joined with vbLf; the second message itself contains vbCrLf
                   ' between its sentences.
                   Assert.Equal("You have to select an optical recorder first." & vbLf & "The currently inserted media is not empty, and you chose not to erase used discs." & vbCrLf & "Please, insert an empty one.", UI.Said())
                   Assert.True(m.tsbAddFiles.Enabled)
               End Sub)
    End Sub

    <Fact> Sub AddFiles_ListsTheirSizesAndWarnsOfDuplicatesAndAFullDisc()
        UI.Run(Sub()
                   Dim m = UI.Fresh("sectors=1000")
                   UI.SelectDrive(m)
                   ' The disc holds 1000 × 2048 = 2048000 bytes; the first two files take 4000
                   ' bytes, and files(3), at 3000000 bytes, does not fit.
                   Dim files = UI.MakeFiles("addfiles", 1000, 3000, 1500000, 3000000)
                   UI.AddFiles(m, {files(0), files(1)})
                   ' Adding the same file again is refused with a message, answered OK.
                   UI.AddFiles(m, {files(0)}, "OK")
                   UI.AddFiles(m, {files(3)}, "OK")
                   Using big = File.Create(Path.Combine(UI.Temp, "addfiles", "big.bin"))
                       ' (2L << 30) + 1 = 2147483649 bytes, one byte more than 2 GB, which the
                       ' program refuses before checking space.
                       big.SetLength((2L << 30) + 1)
                   End Using
                   UI.AddFiles(m, {Path.Combine(UI.Temp, "addfiles", "big.bin")}, "OK")
                   Assert.Equal("The file is already added." & vbLf & "There is not enough space in the disc to add the file." & vbLf & "Can not add the file because it is larger than 2 GB.", UI.Said())
                   ' 1000 bytes stays in Bytes, while 3000 bytes is shown as 3000 / 1024 in KB
                   ' with one decimal, formatted with the current culture as the program formats
                   ' it.
                   Assert.Equal({"file0.bin 1000 Bytes", "file1.bin " & String.Format("{0:0.0} KB", 3000 / 1024)}, m.lvwListView.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text))
               End Sub)
    End Sub

    <Fact> Sub AddingStopsOnTheBusyWindowKeepingWhatWasAdded()
        UI.Run(Sub()
                   Dim m = UI.Fresh()
                   UI.SelectDrive(m)
                   Dim files = UI.MakeFiles("stopfiles", 1, 2, 3)
                   ' Fires on the second "Adding file:" status and posts the busy window's Stop
                   ' click with BeginInvoke, so it runs while the add loop pumps messages rather
                   ' than inside the text handler.
                   UI.WhenText(m.sstLabel, Function(t) t.StartsWith("Adding file:"), Sub() m.BeginInvoke(New MethodInvoker(AddressOf Global.fDVDb.My.MyProject.Forms.frmBusy.btnStop.PerformClick)), 2)
                   UI.AddFiles(m, files)
                   ' Two of the three files stay in the list after the stop.
                   Assert.Equal(2, m.lvwListView.Items.Count)
                   UI.MakeFiles(Path.Combine("stopfolder", "sub"), 4)
                   Dim folder = Path.GetDirectoryName(UI.MakeFiles("stopfolder", 5, 5, 5)(0))
                   ' Stops on the first "Adding file:" status, so the folder's walk ends early.
                   UI.WhenText(m.sstLabel, Function(t) t.StartsWith("Adding file:"), Sub() m.BeginInvoke(New MethodInvoker(AddressOf Global.fDVDb.My.MyProject.Forms.frmBusy.btnStop.PerformClick)))
                   UI.AddFolder(m, folder)
                   ' Only one of the folder's three files is recorded, and its subfolder is never
                   ' added, so the image holds 1 + 2 from the files kept earlier plus one 5-byte
                   ' file: 8 bytes.
                   Assert.Equal(1UI, CType(Root(m).Nodes(0).Tag, NODEDATA).uCount)
                   Assert.Equal(0, Root(m).Nodes(0).Nodes.Count)
                   Assert.Equal(1UL + 2UL + 5UL, g_u64ImageSize)
               End Sub)
    End Sub

    <Fact> Sub AddFolder_AddsItsTreeAndWarnsOfADuplicate()
        UI.Run(Sub()
                   Dim m = UI.Fresh()
                   UI.SelectDrive(m)
                   UI.MakeFiles(Path.Combine("Music", "Live", "Encore"), 30)
                   Dim folder = Path.GetDirectoryName(UI.MakeFiles("Music", 10, 20)(0))
                   UI.AddFolder(m, folder)
                   ' The second add of the same folder is refused with a message, answered OK.
                   UI.AddFolder(m, folder, "OK")
                   Assert.Equal("The folder is already added.", UI.Said())
                   ' The root, Music, Live and Encore make 4 nodes.
                   Assert.Equal(4, m.tvwTreeView.GetNodeCount(True))
                   Assert.Equal("Encore", Root(m).Nodes(0).Nodes(0).Nodes(0).Text)
                   ' 10 + 20 + 30 = 60 bytes, the subfolder's file included.
                   Assert.Equal(60UL, g_u64ImageSize)
               End Sub)
    End Sub

    <Fact> Sub Folders_NewRenameAndRemove()
        UI.Run(Sub()
                   Dim m = UI.Fresh()
                   UI.SelectDrive(m)
                   UI.AddFolder(m, Path.GetDirectoryName(UI.MakeFiles("Docs", 100, 200)(0)))
                   For i As Integer = 1 To 2
                       ' The new folder becomes the selection, so the root is selected again
                       ' before each one is made beside Docs.
                       m.tvwTreeView.SelectedNode = Root(m)
                       m.mnuTV_NewFolder.PerformClick()
                       ' EndEdit(True) cancels the label edit the new folder opens in, keeping its
                       ' default name; the second gets "(2)" to stay unique.
                       m.tvwTreeView.SelectedNode.EndEdit(True)
                   Next
                   Assert.Equal({"Docs", "New Folder", "New Folder (2)"}, Root(m).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
                   ' A label edit on the root is cancelled before it begins, so the root can't be
                   ' renamed.
                   Assert.True(LabelEdit(m, "OnBeforeLabelEdit", Root(m), Nothing).CancelEdit)
                   ' An empty new name is refused; a name of letters is accepted.
                   Assert.True(LabelEdit(m, "OnAfterLabelEdit", Root(m).Nodes(1), "").CancelEdit)
                   Assert.False(LabelEdit(m, "OnAfterLabelEdit", Root(m).Nodes(1), "Letters").CancelEdit)
                   m.tvwTreeView.SelectedNode = Root(m).Nodes(0)
                   m.mnuTV_Remove.PerformClick()
                   ' Removing Docs takes its 100 + 200 bytes off the image size, leaving 0.
                   Assert.Equal(0UL, g_u64ImageSize)
                   Assert.Equal(2, Root(m).Nodes.Count)
                   ' A right-click beside the nodes keeps the selected folder, here the root that can't be renamed.
                   m.tvwTreeView.SelectedNode = Root(m)
                   ' OnMouseClick is protected, so it is called through reflection with a right
                   ' click 5 pixels from the left and 5 above the bottom of the client area, below
                   ' every node.
                   GetType(Control).GetMethod("OnMouseClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(m.tvwTreeView, {New MouseEventArgs(MouseButtons.Right, 1, 5, m.tvwTreeView.ClientSize.Height - 5, 0)})
                   ' Closes the context menu the right click opened.
                   m.mnuTV.Close()
                   Assert.Same(Root(m), m.tvwTreeView.SelectedNode)
                   Assert.False(m.mnuTV_Rename.Enabled)
               End Sub)
    End Sub

    ''' <summary>
    ''' Calls the tree view's protected label-edit handler by name through reflection, so the
    ''' window's handlers see the given node and label; the arguments are returned so their
    ''' CancelEdit can be checked.
    ''' </summary>
    Private Shared Function LabelEdit(ByVal m As frmMain, ByVal handler As String, ByVal node As TreeNode, ByVal label As String) As NodeLabelEditEventArgs
        Dim e As New NodeLabelEditEventArgs(node, label)
        GetType(TreeView).GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(m.tvwTreeView, {e})
        Return e
    End Function

    <Fact> Sub Files_RemoveRemoveAllAndTheToolbarsRemoveOnTheFocusedView()
        UI.Run(Sub()
                   Dim m = UI.Fresh()
                   UI.SelectDrive(m)
                   UI.AddFolder(m, Path.GetDirectoryName(UI.MakeFiles("Sub", 1000)(0)))
                   m.tvwTreeView.SelectedNode = Root(m)
                   ' The root then holds files of 1, 2 and 4 bytes besides Sub's 1000-byte file:
                   ' 1007 bytes in all.
                   UI.AddFiles(m, UI.MakeFiles("files", 1, 2, 4))
                   ' The second item is the 2-byte file, so removing it leaves 1005.
                   m.lvwListView.Items(1).Selected = True
                   m.mnuLV_Remove.PerformClick()
                   Assert.Equal(1005UL, g_u64ImageSize)
                   ' The toolbar's Remove acts on the focused view, so the window is activated and
                   ' the tree view focused before it is clicked.
                   m.Activate() : m.tvwTreeView.SelectedNode = Root(m).Nodes(0) : m.tvwTreeView.Focus()
                   Assert.True(m.tvwTreeView.Focused)
                   m.tsbRemoveItem.PerformClick()
                   ' Removing the selected folder Sub takes its 1000 bytes: 1005 − 1000 = 5.
                   Assert.Equal(5UL, g_u64ImageSize)
                   m.tvwTreeView.SelectedNode = Root(m)
                   ' Remove All on the list view clears the selected root's files, the last 5
                   ' bytes.
                   m.mnuLV_RemoveAll.PerformClick()
                   Assert.Equal(0UL, g_u64ImageSize)
                   Assert.Equal(0, m.lvwListView.Items.Count)
               End Sub)
    End Sub

    <Fact> Sub NewJob_ClearsTheLayoutAndResetsTheDriveAndUdf()
        UI.Run(Sub()
                   Dim m = UI.Fresh()
                   UI.SelectDrive(m)
                   UI.AddFolder(m, Path.GetDirectoryName(UI.MakeFiles("newjob", 10)(0)))
                   ' The root's text and the UDF choice are changed so that their reset can be
                   ' seen.
                   Root(m).Text = "Old" : g_bolUDF = True
                   UI.Answer("No")
                   ' Answering No keeps the job: the root and the newjob folder remain, 2 nodes.
                   m.mnuOpNewJob.PerformClick()
                   Assert.Equal(2, m.tvwTreeView.GetNodeCount(True))
                   UI.Answer("Yes")
                   m.mnuOpNewJob.PerformClick()
                   ' Answering Yes gives a root named with today's date, a single node, an image
                   ' size of 0 and UDF off.
                   Assert.Equal(Today() & " 1 0 False", String.Join(" ", Root(m).Text, m.tvwTreeView.GetNodeCount(True), g_u64ImageSize, g_bolUDF))
                   Assert.Null(g_DiscRecorder)
               End Sub)
    End Sub

    <Fact> Sub Parameters_SetTheLabelFromDefaultAndTheUdfChoice()
        UI.Run(Sub()
                   Dim m = UI.Fresh()
                   Root(m).Text = "Old"
                   Dim shown As String = Nothing
                   UI.OnDialog(Sub(f)
                                   Dim page = Global.fDVDb.My.MyProject.Forms.frmWz5Params
                                   ' Read before Default is pressed: the parameters page starts
                                   ' from the root's current text.
                                   shown = page.txtDiscLabel.Text
                                   page.btnDefault.PerformClick()
                                   page.chkUDF.Checked = True
                                   UI.Press(f, "OK")
                               End Sub)
                   m.mnuOpEditParams.PerformClick()
                   Assert.Equal("Old", shown)
                   ' Default puts today's date in the label, and OK copies it to the root's text.
                   Assert.Equal(Today(), Root(m).Text)
                   Assert.True(g_bolUDF)
               End Sub)
    End Sub

    <Fact> Sub Burn_WritesTheLayoutAsAnIsoImageUnderTheLabel()
        UI.Run(Sub()
                   ' The disc holds 60000 × 2048 = 122880000 bytes; the layout takes 104857600 +
                   ' 70000 + 5000 + 3000 = 104935600, so it fits.
                   Dim m = UI.Fresh("sectors=60000")
                   UI.SelectDrive(m)
                   Dim top = UI.MakeFiles("Photos", 70000)
                   Dim trip = UI.MakeFiles(Path.Combine("Photos", "Trip"), 5000, 3000)
                   Using big = File.Create(Path.Combine(UI.Temp, "Photos", "Big.bin"))
                       big.SetLength(100L << 20)
                   End Using
                   UI.AddFolder(m, Path.GetDirectoryName(top(0)))
                   UI.OnDialog(Sub(f)
                                   ' The label typed here is longer than 16 characters; the
                                   ' image's volume label keeps its first 16.
                                   Global.fDVDb.My.MyProject.Forms.frmWz5Params.txtDiscLabel.Text = "Holiday photos of 2026"
                                   UI.Press(f, "OK")
                               End Sub)
                   m.tsbParameters.PerformClick()
                   ' With shutdown checked, the program runs the shutdown command after the burn;
                   ' its arguments are read back from requests.log under the recorders folder.
                   m.chkShutdownPC.Checked = True
                   UI.Answer("OK")
                   UI.Burn(m)
                   Assert.Equal("Operation completed successfully.", UI.Said())
                   Assert.Equal("shutdown -s", File.ReadAllText(Path.Combine(UI.Recorders, "requests.log")).Trim())
                   ' DiscUtils' CDReader opens the written disc-1.iso with Joliet names turned on,
                   ' so the long, mixed-case file names can be looked up.
                   Using iso = File.OpenRead(Path.Combine(UI.Recorders, "dvd", "disc-1.iso")), reader As New CDReader(iso, True)
                       Assert.Equal("Holiday photos o", reader.VolumeLabel)
                       Assert.Equal(100L << 20, reader.GetFileLength("Photos\Big.bin"))
                       ' The file contents are compared byte for byte, top's one file first and
                       ' then Trip's two, in the order of the paths listed.
                       Assert.Equal(top.Concat(trip).Select(AddressOf File.ReadAllBytes), {"Photos\file0.bin", "Photos\Trip\file0.bin", "Photos\Trip\file1.bin"}.Select(Function(f) ReadAll(reader, f)))
                   End Using
               End Sub)
    End Sub

    <Fact> Sub Burn_TwoCopiesOnAnErasedRwDiscAtTheChosenSpeed()
        UI.Run(Sub()
                   Dim m = UI.Fresh("used=10")
                   ' The globals are set before the drive is chosen, so the used disc passes the
                   ' check with erasing on.
                   g_bolEraseRW = True : g_uiNOCs = 2 : g_bolVerify = True : g_intWriteSpeed = 4 * 680
                   UI.SelectDrive(m)
                   UI.AddFiles(m, UI.MakeFiles("copies", 30000))
                   ' The first OK answers the prompt for the next disc and the second the
                   ' completion message.
                   UI.Answer("OK", "OK")
                   UI.Burn(m)
                   Assert.Equal("Please, insert a new disc to burn the next copy and then press ""OK"" to continue." & vbLf & "Operation completed successfully.", UI.Said())
                   Dim disc = Path.Combine(UI.Recorders, "dvd")
                   ' Both copies were written from the same layout, so the two images must be
                   ' identical.
                   Assert.Equal(File.ReadAllBytes(Path.Combine(disc, "disc-1.iso")), File.ReadAllBytes(Path.Combine(disc, "disc-2.iso")))
                   ' The chosen speed of 4 × 680 reaches the drive as the line speed=2720.
                   Assert.Contains("speed=2720", File.ReadAllLines(Path.Combine(disc, "drive.txt")))
               End Sub)
    End Sub

    <Fact> Sub Burn_ErrorsEndInTheirMessageAndLeaveTheWindowIdle()
        UI.Run(Sub()
                   Dim m = UI.Fresh("sectors=51200")
                   UI.SelectDrive(m)
                   Dim files = UI.MakeFiles("errors", 100000, 10)
                   UI.AddFiles(m, files)
                   ' With no media the burn ends in a single message, answered OK.
                   Assert.Equal("There is no disc in the drive." & vbNewLine & "Please insert a disc and retry", BurnWith(m, "media=", "OK"))
                   ' Cancel answers the first message, and OK answers the "Error Burning Disc!"
                   ' box that follows.
                   Assert.Equal("The disc in the drive is not empty and can not be erased." & vbNewLine & "Please replace it by another empty or erasable (RW type) one." & vbLf & "Error Burning Disc!", BurnWith(m, "media=DVDPLUSR" & vbLf & "used=10", "Cancel", "OK"))
                   Assert.Equal("The disc in the drive is not empty." & vbNewLine & "Please replace it by another empty one, or choose to erase RW discs in drive options." & vbLf & "Error Burning Disc!", BurnWith(m, "media=DVDPLUSRW" & vbLf & "used=10", "Cancel", "OK"))
                   Assert.Equal("The capacity of the inserted disc is smaller than the total size of the selected files and folders." & vbNewLine & "Please, insert another disc with larger capacity." & vbLf & "Error Burning Disc!", BurnWith(m, "sectors=20", "Cancel", "OK"))
                   ' The second file is deleted after it was added, so reading the files fails
                   ' during the burn.
                   File.Delete(files(1))
                   Assert.Equal("Error occurred during reading files.", BurnWith(m, "sectors=51200", "OK"))
                   ' No failing case leaves a written image behind.
                   Assert.False(File.Exists(Path.Combine(UI.Recorders, "dvd", "disc-1.iso")))
               End Sub)
    End Sub

    <Fact> Sub StopWhileTheImageIsPrepared_EndsTheBurn()
        UI.Run(Sub()
                   Dim m = UI.Fresh()
                   UI.SelectDrive(m)
                   UI.AddFiles(m, UI.MakeFiles("stopburn", 10, 20, 30))
                   ' Stops through the main window's Stop button as soon as the progress label
                   ' shows the first file being added to the image.
                   UI.WhenText(m.lblProgress, Function(t) t.StartsWith("Adding file:"), Sub() m.BeginInvoke(New MethodInvoker(AddressOf m.btnStop.PerformClick)))
                   UI.Burn(m)
                   ' A stop shows no message at all.
                   Assert.Equal("", UI.Said())
                   Assert.False(File.Exists(Path.Combine(UI.Recorders, "dvd", "disc-1.iso")))
                   ' The burn button is enabled again once the stopped burn ends.
                   Assert.True(m.btnBurn.Enabled)
               End Sub)
    End Sub

    <Fact> Sub Exit_WhileBurningAsksFirstAndNoKeepsTheWindow()
        UI.Run(Sub()
                   Dim m = UI.Fresh()
                   UI.SelectDrive(m)
                   UI.AddFiles(m, UI.MakeFiles("exit", 10))
                   ' Holds the burn after the program's own work, so that the exit comes while it runs.
                   Dim gate As New Threading.ManualResetEventSlim
                   ' Waits at most 10 seconds, so a failed test can't hold the worker forever.
                   Dim hold As ComponentModel.DoWorkEventHandler = Sub(sender, e) gate.Wait(10000)
                   AddHandler m.WorkerThread.DoWork, hold
                   Dim defaultButton As String = Nothing
                   UI.OnDialog(Sub(f)
                                   ' ActiveControl is the button that has focus when the question
                                   ' opens, so "No" is the default answer.
                                   defaultButton = f.ActiveControl.Text
                                   ' The exit question is answered first; the OK queued after it
                                   ' answers the completion message.
                                   UI.Press(f, "No")
                               End Sub)
                   UI.Answer("OK")
                   m.btnBurn.PerformClick()
                   ' Clicked while the worker is held, so the program asks before exiting.
                   m.mnuFileExit.PerformClick()
                   ' Releasing the gate lets the burn finish and the window go back to Idle.
                   gate.Set()
                   Assert.True(UI.WaitFor(Function() m.lblProgress.Text = "Idle"))
                   ' Removed so that the burns of later tests are not held.
                   RemoveHandler m.WorkerThread.DoWork, hold
                   Assert.Equal("Exiting now may result in a corrupt DVD." & vbNewLine & vbNewLine & "Are you sure you want to exit?" & vbLf & "Operation completed successfully.", UI.Said())
                   Assert.Equal("No", defaultButton)
                   Assert.True(m.Visible)
               End Sub)
    End Sub

    <Fact> Sub About_ShowsTheNameVersionAndCopyright()
        UI.Run(Sub()
                   Dim m = UI.Main()
                   Dim shown As String = Nothing
                   UI.OnDialog(Sub(f)
                                   Dim a = DirectCast(f, frmAbout)
                                   shown = String.Join("|", a.Text, a.lblTitle.Text, a.lblVersion.Text, a.lblCopyright.Text)
                                   UI.Press(f, "OK")
                               End Sub)
                   m.mnuAbout.PerformClick()
                   Assert.Equal("About Free DVD Burner|Free DVD Burner|Version 1.0.0.0|Copyright © The fDVDb developers", shown)
                   ' OK closes the About window; no instance of it stays open.
                   Assert.False(Application.OpenForms.OfType(Of frmAbout).Any())
               End Sub)
    End Sub

    <Fact> Sub WebPage_OpensTheAddressInTheBrowser()
        UI.Run(Sub()
                   Dim m = UI.Fresh()
                   Dim log = Path.Combine(UI.Recorders, "requests.log")
                   m.mnuWebPage.PerformClick()
                   ' The browser request is logged outside the UI thread, so the log is polled
                   ' with WaitFor until it holds exactly the open request.
                   Assert.True(UI.WaitFor(Function() File.Exists(log) AndAlso File.ReadAllText(log) = "open http://www.discworks.example" & vbLf))
                   Assert.True(m.Visible)
               End Sub)
    End Sub

    ''' <summary>Burns after adding line to the disc's drive.txt, answering the dialogs in turn; returns the messages.</summary>
    Private Shared Function BurnWith(ByVal m As frmMain, ByVal line As String, ByVal ParamArray answers As String()) As String
        ' Adds one line to the disc's drive.txt before burning.
        File.AppendAllText(Path.Combine(UI.Recorders, "dvd", "drive.txt"), line & vbLf)
        ' Clears earlier messages so only this burn's messages are returned.
        UI.ClearMessages()
        UI.Answer(answers)
        UI.Burn(m)
        Return UI.Said()
    End Function

    Private Shared Function ReadAll(ByVal reader As CDReader, ByVal name As String) As Byte()
        ' Copies one file of the image into memory so it can be compared with the source file's
        ' bytes.
        Using s = reader.OpenFile(name, FileMode.Open), copy As New MemoryStream
            s.CopyTo(copy)
            Return copy.ToArray()
        End Using
    End Function

End Class
