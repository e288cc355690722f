Imports System.IO
Imports System.Reflection
Imports DiscUtils.Iso9660
Imports fDVDb

''' <summary>One short test a job of shared/JOBS.md, through the program's own forms and handlers.</summary>
Public Class Jobs

    Private Shared Function Today() As String
        Return Date.Today.ToString("MMM d, yyyy", Globalization.CultureInfo.InvariantCulture)
    End Function

    <Fact> Sub Start_ShowsTheMainWindowThenTheWizard()
        UI.Run(Sub()
                   UI.Main()
                   Assert.Equal("Free DVD Burner|" & Today() & "|Ready|- Not selected yet -|- No disc -|frmWizard", UI.StartState)
               End Sub)
    End Sub

    <Fact> Sub StartWithWizard_MenuAndWelcomeBoxToggleAndSaveTheSetting()
        UI.Run(Sub()
                   Dim m = UI.Fresh()
                   m.mnuFileStartWithWizard.PerformClick()
                   Assert.Equal("False", GetSetting("Free DVD Burner", "Settings", "StartWithWizard"))
                   Dim box As Boolean = True
                   UI.OnDialog(Sub(f)
                                   Dim chk = Global.fDVDb.My.MyProject.Forms.frmWz1Welcome.chkNextTimeWizard
                                   box = chk.Checked
                                   chk.GetType().GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(chk, {EventArgs.Empty})
                                   UI.Press(f, "Close")
                               End Sub)
                   m.tsbStartWizard.PerformClick()
                   Assert.True(UI.WaitFor(Function() m.mnuFileStartWithWizard.Checked))
                   Assert.False(box)
                   Assert.Equal("True", GetSetting("Free DVD Burner", "Settings", "StartWithWizard"))
               End Sub)
    End Sub

    <Fact> Sub SelectDrive_ShowsTheRecorderAndTheDiscSpace()
        UI.Run(Sub()
                   Dim m = UI.Fresh("sectors=51200")
                   Assert.False(m.tsbAddFiles.Enabled)
                   UI.SelectDrive(m)
                   Assert.Equal(Path.Combine(UI.Recorders, "dvd") & " [Stand-in, dvd]", m.lblRecorder.Text)
                   Assert.Equal(CULng(51200 * 2048), g_u64DiscSize)
                   m.Refresh()
                   Assert.Equal(String.Format("{0:0.0} MB of {1:0.0} MB ({2:0.0}%)", 0, 100, 0), m.lblCurDisc.Text)
                   Assert.True(m.tsbAddFiles.Enabled AndAlso m.tsbAddFolder.Enabled)
               End Sub)
    End Sub

    <Fact> Sub DriveOptions_ShowTheDiscAndKeepTheChoices()
        UI.Run(Sub()
                   UI.Fresh()
                   Dim seen As New List(Of String)
                   Dim options = Sub(choose As Boolean)
                                     UI.OnDialog(Sub(f)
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
                                     Main().tsbSelDrive.PerformClick()
                                 End Sub
                   options(True)
                   Assert.Equal("DVD+RW: Maximum speed, 2x (2720 KB/s), 4x (5440 KB/s), 8x (10880 KB/s), 16x (21760 KB/s)", seen(0))
                   Assert.Equal(4 * 680, g_intWriteSpeed)
                   Assert.Equal(2UI, g_uiNOCs)
                   g_bolEraseRW = False : g_bolVerify = False
                   LoadRegSettings()
                   Assert.True(g_bolEraseRW AndAlso g_bolVerify AndAlso g_bolFastErase)
                   File.AppendAllText(Path.Combine(UI.Recorders, "dvd", "drive.txt"), "media=" & vbLf)
                   options(False)
                   Assert.Equal("Unknown Media Type: Maximum speed", seen(1))
               End Sub)
    End Sub

    <Fact> Sub Burn_WritesTheLayoutAsAnIsoImageUnderTheLabel()
        UI.Run(Sub()
                   Dim m = UI.Fresh("sectors=51200")
                   UI.SelectDrive(m)
                   Dim top = UI.MakeFiles("Photos", 70000)
                   Dim trip = UI.MakeFiles(Path.Combine("Photos", "Trip"), 5000, 3000)
                   UI.AddFolder(m, Path.GetDirectoryName(top(0)))
                   UI.OnDialog(Sub(f)
                                   Global.fDVDb.My.MyProject.Forms.frmWz5Params.txtDiscLabel.Text = "Holiday photos of 2026"
                                   UI.Press(f, "OK")
                               End Sub)
                   m.tsbParameters.PerformClick()
                   UI.Answer("OK")
                   UI.Burn(m)
                   Assert.Equal("Operation completed successfully.", UI.Said())
                   Using iso = File.OpenRead(Path.Combine(UI.Recorders, "dvd", "disc-1.iso")), reader As New CDReader(iso, True)
                       Assert.Equal("Holiday photos o", reader.VolumeLabel)
                       Assert.Equal(top.Concat(trip).Select(AddressOf File.ReadAllBytes), {"Photos\file0.bin", "Photos\Trip\file0.bin", "Photos\Trip\file1.bin"}.Select(Function(f) ReadAll(reader, f)))
                   End Using
               End Sub)
    End Sub

    Private Shared Function ReadAll(ByVal reader As CDReader, ByVal name As String) As Byte()
        Using s = reader.OpenFile(name, FileMode.Open), copy As New MemoryStream
            s.CopyTo(copy)
            Return copy.ToArray()
        End Using
    End Function

End Class
