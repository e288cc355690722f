' Hosts one wizard page on its own, either drive selection or disc parameters, picked by the value
' in Me.Tag, and commits that page's choice when OK is pressed. On the drive page, OK checks the
' chosen recorder and its media, releases the recorder held before, stores the new one and its
' free space, updates the main form's status label and frees the recorders not chosen. On the
' parameters page, OK copies the disc label into the tree and the UDF choice into a global flag.
' Closing disposes both the page and this dialog.
Imports System.Runtime.InteropServices

Public NotInheritable Class frmOneStep
    ''' <summary>
    ''' Reading Handle matters only for its side effect; BeginInvoke delays it until the add has
    ''' finished, and ToString just discards the value.
    ''' </summary>
    Private Sub frmOneStep_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        ' Mono drops a page's window when the page leaves top level; this makes it anew after Show.
        If TypeOf e.Control Is Form Then Me.BeginInvoke(New MethodInvoker(Sub() e.Control.Handle.ToString()))
    End Sub

    ''' <summary>
    ''' Disposing on close makes the next use of the default instance build a fresh dialog.
    ''' </summary>
    Private Sub frmOneStep_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    Private Sub frmOneStep_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The main form's Tag becomes False here and True in the wizard's Load, so code reading it
        ' can tell the two hosts apart.
        frmMain.Tag = False

        Select Case Me.Tag
            Case WZ_CHILD_FORM.WCF_SELDRIVE
                frmWz2SelectDrv.Show()
            Case WZ_CHILD_FORM.WCF_PARAMS
                frmWz5Params.Show()
        End Select
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim MDR2 As IMAPI2.Interop.MsftDiscRecorder2
        Dim MDFD2D As IMAPI2.Interop.IDiscFormat2Data
        Dim [Alias] As String
        Dim i As Integer

        Select Case Me.Tag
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
                    ' A refused drive leaves before the old recorder is released or g_DiscRecorder
                    ' changes, so the earlier choice stays in force.
                    If Not MDFD2D.IsRecorderSupported(MDR2) Then
                        MessageBox.Show("Sorry, but this drive is not supported!", "Free DVD Burner", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If

                    'check if media is blank: if not, it must be erasable and erasing used discs must be allowed
                    Try
                        ' Used media passes only when it is erasable and erasing used discs is
                        ' allowed; if reading the blank state throws, the empty Catch lets the
                        ' drive through unchecked.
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

                    ' Reached only after the new drive passed, so the old recorder is freed just
                    ' before it is replaced.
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
                    ' FirstOrDefault gives Nothing for a drive without a volume path, shown as
                    ' empty; if VendorId or ProductId throws, the label falls back to the path
                    ' alone.
                    [Alias] = g_DiscRecorder.VolumePathNames.FirstOrDefault()
                    frmMain.lblRecorder.Text = String.Format("{0} [{1}, {2}]", [Alias], g_DiscRecorder.VendorId, g_DiscRecorder.ProductId)
                Catch
                    [Alias] = g_DiscRecorder.VolumePathNames.FirstOrDefault()
                    frmMain.lblRecorder.Text = [Alias]
                End Try

                Try
                    ' 2048L makes this a Long product, so 1,000,000 free sectors give
                    ' 2,048,000,000 bytes without overflow; a failed read stores 0.
                    g_u64DiscSize = CULng(2048L * CUInt(MDFD2D.FreeSectorsOnMedia))
                Catch
                    g_u64DiscSize = 0
                End Try
                If Marshal.IsComObject(MDFD2D) Then Marshal.ReleaseComObject(MDFD2D)

                SomethingSelected()

                ' Only the selected recorder lives on as g_DiscRecorder, so every other listed one
                ' is released; a list of one holds just the selection.
                If frmWz2SelectDrv.cmbDrives.Items.Count > 1 Then
                    For i = 0 To frmWz2SelectDrv.cmbDrives.Items.Count - 1
                        If i <> frmWz2SelectDrv.cmbDrives.SelectedIndex AndAlso Marshal.IsComObject(frmWz2SelectDrv.cmbDrives.Items(i)) Then Marshal.ReleaseComObject(CType(frmWz2SelectDrv.cmbDrives.Items(i), IMAPI2.Interop.IDiscRecorder2))
                    Next
                End If

                frmWz2SelectDrv.Dispose()

            Case WZ_CHILD_FORM.WCF_PARAMS
                ' The TreeNode kept in the tree view's Tag takes the disc label; UDF is on for
                ' Checked and Indeterminate, off only for Unchecked.
                DirectCast(frmMain.tvwTreeView.Tag, TreeNode).Text = frmWz5Params.txtDiscLabel.Text
                g_bolUDF = IIf(frmWz5Params.chkUDF.CheckState = CheckState.Unchecked, False, True)

                frmWz5Params.Dispose()
        End Select

        ' A refused drive leaves by Exit Sub above, so the dialog stays open for another choice.
        Me.Close()
    End Sub
End Class
