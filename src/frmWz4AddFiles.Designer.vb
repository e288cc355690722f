<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWz4AddFiles
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnClear = New System.Windows.Forms.Button
        Me.btnAddFolder = New System.Windows.Forms.Button
        Me.btnAddFiles = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(176, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Add files and folders"
        '
        'btnClear
        '
        Me.btnClear.BackColor = System.Drawing.Color.Transparent
        Me.btnClear.Image = My.Resources.Resources.pngClear
        Me.btnClear.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnClear.Location = New System.Drawing.Point(271, 87)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Padding = New System.Windows.Forms.Padding(0, 7, 0, 5)
        Me.btnClear.Size = New System.Drawing.Size(86, 76)
        Me.btnClear.TabIndex = 8
        Me.btnClear.Text = "Clear all"
        Me.btnClear.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnClear.UseVisualStyleBackColor = False
        '
        'btnAddFolder
        '
        Me.btnAddFolder.BackColor = System.Drawing.Color.Transparent
        Me.btnAddFolder.Image = My.Resources.Resources.pngAddFolder
        Me.btnAddFolder.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAddFolder.Location = New System.Drawing.Point(179, 87)
        Me.btnAddFolder.Name = "btnAddFolder"
        Me.btnAddFolder.Padding = New System.Windows.Forms.Padding(0, 7, 0, 5)
        Me.btnAddFolder.Size = New System.Drawing.Size(86, 76)
        Me.btnAddFolder.TabIndex = 7
        Me.btnAddFolder.Text = "Add folder"
        Me.btnAddFolder.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAddFolder.UseVisualStyleBackColor = False
        '
        'btnAddFiles
        '
        Me.btnAddFiles.BackColor = System.Drawing.Color.Transparent
        Me.btnAddFiles.Image = My.Resources.Resources.pngAddFiles
        Me.btnAddFiles.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAddFiles.Location = New System.Drawing.Point(87, 87)
        Me.btnAddFiles.Name = "btnAddFiles"
        Me.btnAddFiles.Padding = New System.Windows.Forms.Padding(0, 7, 0, 5)
        Me.btnAddFiles.Size = New System.Drawing.Size(86, 76)
        Me.btnAddFiles.TabIndex = 6
        Me.btnAddFiles.Text = "Add files"
        Me.btnAddFiles.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAddFiles.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(64, 179)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(317, 11)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Files and folders will be added to the root directory of the disc."
        '
        'frmWz4AddFiles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(444, 221)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnAddFolder)
        Me.Controls.Add(Me.btnAddFiles)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWz4AddFiles"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnAddFiles As System.Windows.Forms.Button
    Friend WithEvents btnAddFolder As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
