<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUnpacking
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUnpacking))
        Me.pbProgress = New System.Windows.Forms.ProgressBar()
        Me.lblUnpacking = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'pbProgress
        '
        Me.pbProgress.Location = New System.Drawing.Point(12, 24)
        Me.pbProgress.Name = "pbProgress"
        Me.pbProgress.Size = New System.Drawing.Size(322, 23)
        Me.pbProgress.TabIndex = 0
        '
        'lblUnpacking
        '
        Me.lblUnpacking.AutoSize = True
        Me.lblUnpacking.BackColor = System.Drawing.Color.Transparent
        Me.lblUnpacking.Location = New System.Drawing.Point(12, 8)
        Me.lblUnpacking.Name = "lblUnpacking"
        Me.lblUnpacking.Size = New System.Drawing.Size(73, 13)
        Me.lblUnpacking.TabIndex = 1
        Me.lblUnpacking.Text = "Please Wait..."
        '
        'frmUnpacking
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(347, 55)
        Me.ControlBox = False
        Me.Controls.Add(Me.pbProgress)
        Me.Controls.Add(Me.lblUnpacking)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmUnpacking"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Unpacking Installer"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents lblUnpacking As System.Windows.Forms.Label

End Class
