''' <summary>
''' Drive selection page, hosted in frmWizard or frmOneStep depending on frmMain.Tag. Loading fills
''' cmbDrives through modFunctions.RefreshOpticalRecorders and tries to reselect g_DiscRecorder. The
''' Format handler turns each IDiscRecorder2 item into display text. btnMoreOptions is enabled only
''' when at least one recorder is listed.
''' </summary>
Public Class frmWz2SelectDrv

    Private Sub frmWz2SelectDrv_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.TopLevel = False

        ' frmMain.Tag is used as a Boolean. True hosts the page in the wizard and updates its page
        ' marker and buttons, otherwise the page goes into frmOneStep with no button changes.
        If frmMain.Tag Then
            Me.Parent = frmWizard
            frmWizard.Tag = WZ_CHILD_FORM.WCF_SELDRIVE
            frmWizard.btnNext.Enabled = True
            frmWizard.btnPrev.Enabled = True
        Else
            Me.Parent = frmOneStep
        End If

        btnRefresh_Click(sender, e)

        If Not g_DiscRecorder Is Nothing Then Me.cmbDrives.SelectedItem = g_DiscRecorder

    End Sub

    Private Sub frmWz2SelectDrv_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim G As Graphics = e.Graphics

        '' Draw gradient background
        Dim LGB As New System.Drawing.Drawing2D.LinearGradientBrush( _
            New Rectangle(0, 125, Me.ClientRectangle.Width, Me.ClientRectangle.Height - 125), _
            Color.White, _
            System.Drawing.SystemColors.ButtonFace, _
            System.Drawing.Drawing2D.LinearGradientMode.Vertical)

        G.FillRectangle(LGB, New Rectangle(0, 125, Me.ClientRectangle.Width, Me.ClientRectangle.Height - 125))
        LGB.Dispose()
    End Sub

    Private Sub cmbDrives_Format(ByVal sender As Object, ByVal e As System.Windows.Forms.ListControlConvertEventArgs) Handles cmbDrives.Format
        Dim Recorder As IMAPI2.Interop.IDiscRecorder2 = e.ListItem
        Dim DriveLetters As String = String.Empty
        Dim Letter As String

        For Each Letter In Recorder.VolumePathNames
            ' The comma is added only between paths, never before the first.
            If Not String.IsNullOrEmpty(DriveLetters) Then DriveLetters &= ","
            DriveLetters &= Letter
        Next

        ' Volume paths D:\ and E:\ give "D:\,E:\ [vendor, product]". A recorder with no volume
        ' paths shows nothing before the brackets.
        e.Value = String.Format("{0} [{1}, {2}]", DriveLetters, Recorder.VendorId, Recorder.ProductId)
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        modFunctions.RefreshOpticalRecorders(Me.cmbDrives)
        btnMoreOptions.Enabled = IIf(cmbDrives.Items.Count > 0, True, False)
    End Sub

    Private Sub btnMoreOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoreOptions.Click
        frmDrvOptions.ShowDialog(Me)
    End Sub
End Class
