' Runs the multi-page wizard by swapping page forms under this host, with Me.Tag read as the page
' now showing. Next and Prev each show the neighbouring page, owned by this form, and then dispose
' the current one, so only the shown page is kept. Moving on from the drive page runs the same
' recorder and media checks as the single-step dialog, and leaving the parameters page commits the
' disc label and UDF choice; a failed check keeps the current page. Closing the wizard disposes
' whichever page is current and then the wizard.
Imports System.Runtime.InteropServices

Public NotInheritable Class frmWizard
    Private Sub frmWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' True here marks the wizard as the host; the single-step dialog sets False.
        frmMain.Tag = True
        ' The wizard opens on the welcome page, and Show(Me) makes the wizard its owner.
        frmWz1Welcome.Show(Me)
    End Sub

    Private Sub frmWizard_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        ' Mono drops a page's window when the page leaves top level; this makes it anew after Show.
        If TypeOf e.Control Is Form Then Me.BeginInvoke(New MethodInvoker(Sub() e.Control.Handle.ToString()))
    End Sub

    Private Sub frmWizard_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Every move disposes the page it leaves, so only the current page is still alive and
        ' needs disposing here.
        Select Case Me.Tag
            Case WZ_CHILD_FORM.WCF_WELCOME
                frmWz1Welcome.Dispose()
            Case WZ_CHILD_FORM.WCF_SELDRIVE
                frmWz2SelectDrv.Dispose()
            Case WZ_CHILD_FORM.WCF_ADDFILES
                frmWz4AddFiles.Dispose()
            Case WZ_CHILD_FORM.WCF_PARAMS
                frmWz5Params.Dispose()
            Case WZ_CHILD_FORM.WCF_FINISH
                frmWz6Finish.Dispose()
        End Select

        Me.Dispose()
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Dim MDR2 As IMAPI2.Interop.MsftDiscRecorder2
        Dim MDFD2D As IMAPI2.Interop.IDiscFormat2Data
        Dim [Alias] As String
        Dim i As Integer

        ' Finish has no case here, so Next on the last page does nothing.
        Select Case Me.Tag
            Case WZ_CHILD_FORM.WCF_WELCOME
                frmWz2SelectDrv.Show(Me)
                frmWz1Welcome.Dispose()

            Case WZ_CHILD_FORM.WCF_SELDRIVE
                If frmWz2SelectDrv.cmbDrives.SelectedIndex = -1 Then
                    MessageBox.Show("You have to select an optical recorder first.", "Free DVD Burner", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                MDR2 = frmWz2SelectDrv.cmbDrives.SelectedItem
                MDFD2D = New IMAPI2.Interop.MsftDiscFormat2DataClass

                Try
                    'set format`s recorder and check if it's supported
                    MDFD2D.Recorder = MDR2
                    If Not MDFD2D.IsRecorderSupported(MDR2) Then
                        MessageBox.Show("Sorry, but this drive is not supported!", "Free DVD Burner", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If

                    'check if media is blank: if not, it must be erasable and erasing used discs must be allowed
                    Try
                        ' Used media is accepted only when it is erasable and erasing is allowed;
                        ' an exception while reading the blank state skips these checks and
                        ' accepts the drive.
                        If Not MDFD2D.MediaPhysicallyBlank Or Not MDFD2D.MediaHeuristicallyBlank Then
                            If IsDiscErasable(MDFD2D.CurrentPhysicalMediaType) Then
                                If Not g_bolEraseRW Then
                                    MessageBox.Show("The currently inserted media is not empty, and you chose not to erase used discs." & vbCrLf & "Please, insert an empty one.", "Free DVD Burner", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    Exit Sub
                                End If
                            Else
                                MessageBox.Show("The currently inserted media can not be written to." & vbCrLf & "Please, insert an empty one.", "Free DVD Burner", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                Exit Sub
                            End If
                        End If
                    Catch
                    End Try

                    ' Reached only when the new drive passed, so the old recorder is released just
                    ' before it is replaced, and a refused drive leaves the old one held.
                    If g_DiscRecorder IsNot Nothing AndAlso Marshal.IsComObject(g_DiscRecorder) Then
                        Marshal.ReleaseComObject(g_DiscRecorder)
                    End If
                Catch err As Exception
                    ' The drive can't be used, e.g. it is busy: it isn't taken.
                    MessageBox.Show(err.Message, "Free DVD Burner", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End Try

                g_DiscRecorder = MDR2

                'update recorder`s name on status bar
                Try
                    ' A drive without a volume path gives Nothing, shown as empty; if VendorId or
                    ' ProductId throws, the label shows only the path.
                    [Alias] = g_DiscRecorder.VolumePathNames.FirstOrDefault()
                    frmMain.lblRecorder.Text = String.Format("{0} [{1}, {2}]", [Alias], g_DiscRecorder.VendorId, g_DiscRecorder.ProductId)
                Catch
                    [Alias] = g_DiscRecorder.VolumePathNames.FirstOrDefault()
                    frmMain.lblRecorder.Text = [Alias]
                End Try

                Try
                    ' Long arithmetic: 2,000,000 free sectors of 2048 bytes give 4,096,000,000
                    ' bytes, beyond Int32; a failed read stores 0.
                    g_u64DiscSize = CULng(2048L * CUInt(MDFD2D.FreeSectorsOnMedia))
                Catch
                    g_u64DiscSize = 0
                End Try
                If Marshal.IsComObject(MDFD2D) Then Marshal.ReleaseComObject(MDFD2D)

                SomethingSelected()

                ' Unselected recorders are released because only the selected one is kept in
                ' g_DiscRecorder.
                If frmWz2SelectDrv.cmbDrives.Items.Count > 1 Then
                    For i = 0 To frmWz2SelectDrv.cmbDrives.Items.Count - 1
                        If i <> frmWz2SelectDrv.cmbDrives.SelectedIndex AndAlso Marshal.IsComObject(frmWz2SelectDrv.cmbDrives.Items(i)) Then Marshal.ReleaseComObject(CType(frmWz2SelectDrv.cmbDrives.Items(i), IMAPI2.Interop.IDiscRecorder2))
                    Next
                End If

                ' The files page opens only after the drive is stored and its free space is known.
                frmWz4AddFiles.Show(Me)
                frmWz2SelectDrv.Dispose()

            Case WZ_CHILD_FORM.WCF_ADDFILES
                frmWz5Params.Show(Me)
                frmWz4AddFiles.Dispose()

            Case WZ_CHILD_FORM.WCF_PARAMS
                DirectCast(frmMain.tvwTreeView.Tag, TreeNode).Text = frmWz5Params.txtDiscLabel.Text
                ' Indeterminate counts as on; only Unchecked turns UDF off.
                g_bolUDF = IIf(frmWz5Params.chkUDF.CheckState = CheckState.Unchecked, False, True)

                frmWz6Finish.Show(Me)
                frmWz5Params.Dispose()
        End Select
    End Sub

    ''' <summary>
    ''' Each case undoes one Next step, showing the previous page before disposing the current one;
    ''' Prev on the welcome page does nothing.
    ''' </summary>
    Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrev.Click
        Select Case Me.Tag
            Case WZ_CHILD_FORM.WCF_SELDRIVE
                frmWz1Welcome.Show(Me)
                frmWz2SelectDrv.Dispose()
            Case WZ_CHILD_FORM.WCF_ADDFILES
                frmWz2SelectDrv.Show(Me)
                frmWz4AddFiles.Dispose()
            Case WZ_CHILD_FORM.WCF_PARAMS
                frmWz4AddFiles.Show(Me)
                frmWz5Params.Dispose()
            Case WZ_CHILD_FORM.WCF_FINISH
                frmWz5Params.Show(Me)
                frmWz6Finish.Dispose()
        End Select
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Dispose()
    End Sub
End Class
