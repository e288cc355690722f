' Page for the disc label and the UDF option, used either as the wizard's parameters step (when
' frmMain.Tag is set, enabling both navigation buttons) or inside frmOneStep. The label starts as
' the text of the tree view's Tag node. After each edit it is replaced by the Joliet volume name
' that an IMAPI2 file system image derives from it. The default button puts in GetTodayStr's date
' string instead.
Imports IMAPI2.Interop

Public Class frmWz5Params

    Private Sub frmWz5Params_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopLevel = False
        If frmMain.Tag Then
            Me.Parent = frmWizard
            frmWizard.Tag = WZ_CHILD_FORM.WCF_PARAMS
            frmWizard.btnNext.Enabled = True
            frmWizard.btnPrev.Enabled = True
        Else
            Me.Parent = frmOneStep
        End If
        txtDiscLabel.Text = frmMain.tvwTreeView.Tag.Text
        ' The checkbox mirrors the global g_bolUDF flag.
        chkUDF.CheckState = IIf(g_bolUDF = False, CheckState.Unchecked, CheckState.Checked)
    End Sub

    Private Sub frmWz5Params_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim g As Drawing.Graphics = e.Graphics
        Dim brush As New Drawing2D.LinearGradientBrush(New Rectangle(0, 125, Me.ClientRectangle.Width, Me.ClientRectangle.Height - 125), Color.White, SystemColors.ButtonFace, Drawing.Drawing2D.LinearGradientMode.Vertical)
        g.FillRectangle(brush, New Rectangle(0, 125, Me.ClientRectangle.Width, Me.ClientRectangle.Height - 125))
        brush.Dispose()
    End Sub

    Private Sub txtDiscLabel_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDiscLabel.TextChanged
        Dim fsi As IMAPI2.Interop.IFileSystemImage = New MsftFileSystemImageClass
        Dim pos As Integer = txtDiscLabel.SelectionStart
        fsi.VolumeName = txtDiscLabel.Text
        txtDiscLabel.Text = fsi.VolumeNameJoliet
        ' Assigning Text moves the caret, so the saved position is restored to keep typing in
        ' place.
        txtDiscLabel.SelectionStart = pos
    End Sub

    Private Sub btnDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefault.Click
        txtDiscLabel.Text = GetTodayStr()
    End Sub
End Class
