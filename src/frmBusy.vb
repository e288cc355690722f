Public Class frmBusy

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        ' Tag is the abort flag that the adding loops read; they clear it themselves.
        Me.Tag = True
    End Sub
End Class
