Imports IMAPI2.Interop

''' <summary>
''' Options of the recorder selected on the drive page: write speed, copies, erasing and verifying.
''' </summary>
Public Class frmDrvOptions
    ' The sectors per second of each cmbSpeed entry; the first, 0, stands for the drive's fastest.
    Private Speeds As New List(Of Integer)

    Private Sub frmDrvOptions_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    Private Sub frmDrvOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim DiscFormatData As IDiscFormat2Data = New MsftDiscFormat2DataClass
        Dim Media As IMAPI_MEDIA_PHYSICAL_TYPE = IMAPI_MEDIA_PHYSICAL_TYPE.IMAPI_MEDIA_TYPE_UNKNOWN
        Dim S As Object

        Speeds.Add(0) : cmbSpeed.Items.Add("Maximum speed")
        Try
            DiscFormatData.Recorder = frmWz2SelectDrv.cmbDrives.SelectedItem
            Media = DiscFormatData.CurrentPhysicalMediaType
            For Each S In DiscFormatData.SupportedWriteSpeeds
                Speeds.Add(CInt(S))
                cmbSpeed.Items.Add(ConvertSctPerScnToSpeedX(CStr(S), Media))
            Next
        Catch
            ' With no disc the media reads fail, and only the first speed entry is offered.
        End Try
        lblMedia.Text = MediaTypeToString(Media)
        cmbSpeed.SelectedIndex = Math.Max(0, Speeds.IndexOf(g_intWriteSpeed))
        nudCopies.Value = g_uiNOCs
        chkEraseRW.Checked = g_bolEraseRW
        chkFastErase.Checked = g_bolFastErase
        chkVerify.Checked = g_bolVerify
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        g_intWriteSpeed = Speeds(cmbSpeed.SelectedIndex)
        g_uiNOCs = nudCopies.Value
        g_bolEraseRW = chkEraseRW.Checked
        g_bolFastErase = chkFastErase.Checked
        g_bolVerify = chkVerify.Checked
        SaveRegSettings()
        Me.Close()
    End Sub
End Class
