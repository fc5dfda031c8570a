<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SellaRix
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Me.lblCarrierName = New System.Windows.Forms.Label()
        Me.lblSubmitterLabel = New System.Windows.Forms.Label()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.MXAToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnToggleExpand = New System.Windows.Forms.Button()
        Me.tmrExpand = New System.Windows.Forms.Timer(Me.components)
        Me.lblSubmitter = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblCarrierName
        '
        Me.lblCarrierName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCarrierName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCarrierName.ForeColor = System.Drawing.Color.Black
        Me.lblCarrierName.Location = New System.Drawing.Point(3, 3)
        Me.lblCarrierName.Name = "lblCarrierName"
        Me.lblCarrierName.Size = New System.Drawing.Size(233, 15)
        Me.lblCarrierName.TabIndex = 0
        '
        'lblSubmitterLabel
        '
        Me.lblSubmitterLabel.ForeColor = System.Drawing.Color.Black
        Me.lblSubmitterLabel.Location = New System.Drawing.Point(6, 23)
        Me.lblSubmitterLabel.Name = "lblSubmitterLabel"
        Me.lblSubmitterLabel.Size = New System.Drawing.Size(101, 18)
        Me.lblSubmitterLabel.TabIndex = 2
        Me.lblSubmitterLabel.Text = "Submitter Number:"
        '
        'lblMessage
        '
        Me.lblMessage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.ForeColor = System.Drawing.Color.Black
        Me.lblMessage.Location = New System.Drawing.Point(6, 51)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(252, 0)
        Me.lblMessage.TabIndex = 7
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.BackColor = System.Drawing.Color.LawnGreen
        Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.ForeColor = System.Drawing.Color.Black
        Me.btnSave.Location = New System.Drawing.Point(94, 136)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(162, 23)
        Me.btnSave.TabIndex = 8
        Me.btnSave.Text = "Update This Password"
        Me.btnSave.UseVisualStyleBackColor = True
        Me.btnSave.Visible = False
        '
        'MXAToolTip
        '
        Me.MXAToolTip.AutoPopDelay = 10000
        Me.MXAToolTip.InitialDelay = 10
        Me.MXAToolTip.ReshowDelay = 10
        Me.MXAToolTip.ToolTipTitle = "BradaRen Help"
        '
        'btnToggleExpand
        '
        Me.btnToggleExpand.BackgroundImage = Global.BradaRen.Controls.My.Resources.Resources.Expand_large
        Me.btnToggleExpand.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnToggleExpand.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnToggleExpand.Location = New System.Drawing.Point(242, 3)
        Me.btnToggleExpand.Name = "btnToggleExpand"
        Me.btnToggleExpand.Size = New System.Drawing.Size(16, 15)
        Me.btnToggleExpand.TabIndex = 10
        Me.btnToggleExpand.Tag = "1"
        Me.MXAToolTip.SetToolTip(Me.btnToggleExpand, "Click To Expand or Contract")
        Me.btnToggleExpand.UseVisualStyleBackColor = True
        '
        'tmrExpand
        '
        Me.tmrExpand.Interval = 10
        '
        'lblSubmitter
        '
        Me.lblSubmitter.BackColor = System.Drawing.Color.Transparent
        Me.lblSubmitter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSubmitter.Location = New System.Drawing.Point(113, 22)
        Me.lblSubmitter.Name = "lblSubmitter"
        Me.lblSubmitter.Size = New System.Drawing.Size(145, 20)
        Me.lblSubmitter.TabIndex = 11
        '
        'SellaRix
        '
        Me.AccessibleDescription = "Authenticates and Preserves Submitter Login Information"
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.lblSubmitter)
        Me.Controls.Add(Me.btnToggleExpand)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.lblSubmitterLabel)
        Me.Controls.Add(Me.lblCarrierName)
        Me.Controls.Add(Me.lblMessage)
        Me.DoubleBuffered = True
        Me.ForeColor = System.Drawing.Color.Black
        Me.Name = "SellaRix"
        Me.Size = New System.Drawing.Size(261, DEFAULT_COLLAPSED_HEIGHT)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblCarrierName As System.Windows.Forms.Label
    Friend WithEvents lblSubmitterLabel As System.Windows.Forms.Label
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents MXAToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents btnToggleExpand As System.Windows.Forms.Button
    Friend WithEvents tmrExpand As System.Windows.Forms.Timer
    Friend WithEvents lblSubmitter As System.Windows.Forms.Label

End Class
