''' <summary>
''' Welcome page that embeds itself in frmWizard on load, marks itself as the wizard's current page
''' and sets the navigation buttons. Its checkbox keeps the saved StartWithWizard setting and
''' frmMain's menu check in step.
''' </summary>
Public Class frmWz1Welcome

    Private Sub frmWzWelcome_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' TopLevel must be False before a form can be given a Parent control.
        Me.TopLevel = False

        Me.Parent = frmWizard
        frmWizard.Tag = WZ_CHILD_FORM.WCF_WELCOME
        frmWizard.btnNext.Enabled = True
        frmWizard.btnPrev.Enabled = False
        ' Defaults to True when nothing has been saved yet. The stored string is converted back to
        ' Boolean implicitly.
        Me.chkNextTimeWizard.Checked = GetSetting("Free DVD Burner", "Settings", "StartWithWizard", CStr(True))

    End Sub

    Private Sub frmWzWelcome_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim G As Graphics
        Dim LGB As System.Drawing.Drawing2D.LinearGradientBrush
        ' The gradient covers only the client area below y=125. For example, a 400x300 client area
        ' fills a 400x175 band.
        Dim R As Rectangle = New Rectangle(0, 125, Me.ClientRectangle.Width, Me.ClientRectangle.Height - 125)

        '' Draw gradient background
        LGB = New System.Drawing.Drawing2D.LinearGradientBrush( _
            R, _
            Color.White, _
            System.Drawing.SystemColors.ButtonFace, _
            System.Drawing.Drawing2D.LinearGradientMode.Vertical)

        G = e.Graphics
        G.FillRectangle(LGB, R)

        LGB.Dispose()
        LGB = Nothing
        R = Nothing
    End Sub

    Private Sub chkNextTimeWizard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNextTimeWizard.Click
        ' Saved on every click so the next Load reads it. The main menu item is updated to match.
        SaveSetting("Free DVD Burner", "Settings", "StartWithWizard", CStr(chkNextTimeWizard.Checked))
        frmMain.mnuFileStartWithWizard.Checked = chkNextTimeWizard.Checked
    End Sub
End Class
