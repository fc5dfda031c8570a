<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReset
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReset))
        Me.btnApply = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.lblOldLabel = New System.Windows.Forms.Label()
        Me.lstOld = New System.Windows.Forms.ListBox()
        Me.btnPutback = New System.Windows.Forms.Button()
        Me.lblDownloadLabel = New System.Windows.Forms.Label()
        Me.lstDownload = New System.Windows.Forms.ListBox()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.BackColor = System.Drawing.Color.Lime
        Me.btnApply.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnApply.ForeColor = System.Drawing.Color.Black
        Me.btnApply.Location = New System.Drawing.Point(736, 412)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(146, 48)
        Me.btnApply.TabIndex = 33
        Me.btnApply.Text = "Done"
        Me.btnApply.UseVisualStyleBackColor = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(12, 9)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnAdd)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblOldLabel)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lstOld)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnPutback)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblDownloadLabel)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lstDownload)
        Me.SplitContainer1.Size = New System.Drawing.Size(870, 397)
        Me.SplitContainer1.SplitterDistance = 432
        Me.SplitContainer1.TabIndex = 34
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.BackColor = System.Drawing.Color.Gold
        Me.btnAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdd.ForeColor = System.Drawing.Color.Black
        Me.btnAdd.Location = New System.Drawing.Point(3, 360)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(247, 34)
        Me.btnAdd.TabIndex = 33
        Me.btnAdd.Text = "Add File To Download List"
        Me.btnAdd.UseVisualStyleBackColor = False
        '
        'lblOldLabel
        '
        Me.lblOldLabel.AutoSize = True
        Me.lblOldLabel.BackColor = System.Drawing.Color.Transparent
        Me.lblOldLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOldLabel.ForeColor = System.Drawing.Color.Black
        Me.lblOldLabel.Location = New System.Drawing.Point(3, 2)
        Me.lblOldLabel.Name = "lblOldLabel"
        Me.lblOldLabel.Size = New System.Drawing.Size(60, 13)
        Me.lblOldLabel.TabIndex = 32
        Me.lblOldLabel.Text = "Old Files:"
        '
        'lstOld
        '
        Me.lstOld.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstOld.ForeColor = System.Drawing.Color.Black
        Me.lstOld.FormattingEnabled = True
        Me.lstOld.HorizontalScrollbar = True
        Me.lstOld.IntegralHeight = False
        Me.lstOld.Location = New System.Drawing.Point(1, 18)
        Me.lstOld.Name = "lstOld"
        Me.lstOld.Size = New System.Drawing.Size(428, 336)
        Me.lstOld.TabIndex = 31
        '
        'btnPutback
        '
        Me.btnPutback.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPutback.BackColor = System.Drawing.Color.Yellow
        Me.btnPutback.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPutback.ForeColor = System.Drawing.Color.Black
        Me.btnPutback.Location = New System.Drawing.Point(3, 360)
        Me.btnPutback.Name = "btnPutback"
        Me.btnPutback.Size = New System.Drawing.Size(247, 34)
        Me.btnPutback.TabIndex = 34
        Me.btnPutback.Text = "Remove File From Download List"
        Me.btnPutback.UseVisualStyleBackColor = False
        '
        'lblDownloadLabel
        '
        Me.lblDownloadLabel.AutoSize = True
        Me.lblDownloadLabel.BackColor = System.Drawing.Color.Transparent
        Me.lblDownloadLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDownloadLabel.ForeColor = System.Drawing.Color.Black
        Me.lblDownloadLabel.Location = New System.Drawing.Point(3, 2)
        Me.lblDownloadLabel.Name = "lblDownloadLabel"
        Me.lblDownloadLabel.Size = New System.Drawing.Size(156, 13)
        Me.lblDownloadLabel.TabIndex = 33
        Me.lblDownloadLabel.Text = "Files Ready To Download:"
        '
        'lstDownload
        '
        Me.lstDownload.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstDownload.ForeColor = System.Drawing.Color.Black
        Me.lstDownload.FormattingEnabled = True
        Me.lstDownload.HorizontalScrollbar = True
        Me.lstDownload.IntegralHeight = False
        Me.lstDownload.Location = New System.Drawing.Point(2, 18)
        Me.lstDownload.Name = "lstDownload"
        Me.lstDownload.Size = New System.Drawing.Size(428, 336)
        Me.lstDownload.TabIndex = 32
        '
        'frmReset
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(894, 472)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.SplitContainer1)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(800, 440)
        Me.Name = "frmReset"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "BradaRen Reset Files"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents lblOldLabel As System.Windows.Forms.Label
    Friend WithEvents lstOld As System.Windows.Forms.ListBox
    Friend WithEvents btnPutback As System.Windows.Forms.Button
    Friend WithEvents lblDownloadLabel As System.Windows.Forms.Label
    Friend WithEvents lstDownload As System.Windows.Forms.ListBox
End Class
