''' <summary>
''' Last wizard step: on load it embeds itself in frmWizard, records WCF_FINISH in frmWizard.Tag,
''' disables Next and keeps Prev enabled. Its paint handler draws the same gradient band below y=125
''' as the other steps.
''' </summary>
Public Class frmWz6Finish

    Private Sub frmWz6Finish_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopLevel = False
        Me.Parent = frmWizard
        frmWizard.Tag = WZ_CHILD_FORM.WCF_FINISH
        frmWizard.btnNext.Enabled = False
        frmWizard.btnPrev.Enabled = True
    End Sub

    Private Sub frmWz6Finish_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim g As Drawing.Graphics = e.Graphics
        Dim brush As New Drawing2D.LinearGradientBrush(New Rectangle(0, 125, Me.ClientRectangle.Width, Me.ClientRectangle.Height - 125), Color.White, SystemColors.ButtonFace, Drawing.Drawing2D.LinearGradientMode.Vertical)
        g.FillRectangle(brush, New Rectangle(0, 125, Me.ClientRectangle.Width, Me.ClientRectangle.Height - 125))
        brush.Dispose()
    End Sub
End Class
