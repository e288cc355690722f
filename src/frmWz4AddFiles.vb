''' <summary>
''' Wizard step that lets the user add files or a folder to the disc layout, or clear it all. On
''' load it embeds itself in frmWizard, records its step in frmWizard.Tag and enables both
''' navigation buttons. The adding, deleting and listing are done by shared routines that work on
''' frmMain's tree view.
''' </summary>
Public Class frmWz4AddFiles

    Private Sub frmWz4AddFiles_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' TopLevel must be turned off before the form can take a parent control, so this order has
        ' to stay.
        Me.TopLevel = False
        Me.Parent = frmWizard
        frmWizard.Tag = WZ_CHILD_FORM.WCF_ADDFILES
        frmWizard.btnNext.Enabled = True
        frmWizard.btnPrev.Enabled = True
        frmMain.tvwTreeView.SelectedNode = frmMain.tvwTreeView.Tag
    End Sub

    Private Sub frmWz4AddFiles_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim g As Drawing.Graphics = e.Graphics
        ' Fills from y=125 to the bottom: a 400-pixel-tall client area gets a 275-pixel band
        ' fading from white to the button face colour.
        Dim brush As New Drawing2D.LinearGradientBrush(New Rectangle(0, 125, Me.ClientRectangle.Width, Me.ClientRectangle.Height - 125), Color.White, SystemColors.ButtonFace, Drawing.Drawing2D.LinearGradientMode.Vertical)
        g.FillRectangle(brush, New Rectangle(0, 125, Me.ClientRectangle.Width, Me.ClientRectangle.Height - 125))
        brush.Dispose()
    End Sub

    Private Sub btnAddFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddFiles.Click
        AddFiles(Me)
    End Sub

    Private Sub btnAddFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddFolder.Click
        AddFolder(Me)
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ' Nodes are removed only after a Yes answer. The Tag node is then reselected, its file
        ' list is shown again and SomethingSelected runs.
        If MessageBox.Show("Are you sure you want to clear all files and folders?", "Free DVD Burner", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            DeleteAllNodes()
            frmMain.tvwTreeView.SelectedNode = frmMain.tvwTreeView.Tag
            ShowFilesForNode(frmMain.tvwTreeView.SelectedNode)
            SomethingSelected()
        End If
    End Sub

End Class
