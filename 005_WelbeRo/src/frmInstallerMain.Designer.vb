<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInstallerMain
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pnlWelcome = New System.Windows.Forms.Panel()
        Me.lblWelcome = New System.Windows.Forms.Label()
        Me.pnlLocation = New System.Windows.Forms.Panel()
        Me.lblLocation = New System.Windows.Forms.Label()
        Me.txtInstallPath = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.pnlFinish = New System.Windows.Forms.Panel()
        Me.lblFinish = New System.Windows.Forms.Label()
        Me.btnOne = New System.Windows.Forms.Button()
        Me.btnTwo = New System.Windows.Forms.Button()
        Me.btnThree = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.Location = New System.Drawing.Point(12, 9)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(460, 24)
        '
        'pnlWelcome
        '
        Me.pnlWelcome.Controls.Add(Me.lblWelcome)
        Me.pnlWelcome.Location = New System.Drawing.Point(12, 40)
        Me.pnlWelcome.Name = "pnlWelcome"
        Me.pnlWelcome.Size = New System.Drawing.Size(460, 150)
        Me.lblWelcome.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWelcome.Name = "lblWelcome"
        Me.lblWelcome.Text = "This will install BradaRen Client on this computer." & vbCrLf & vbCrLf & "Click Next to continue, or Cancel to leave."
        '
        'pnlLocation
        '
        Me.pnlLocation.Controls.Add(Me.lblLocation)
        Me.pnlLocation.Controls.Add(Me.txtInstallPath)
        Me.pnlLocation.Controls.Add(Me.btnBrowse)
        Me.pnlLocation.Location = New System.Drawing.Point(12, 40)
        Me.pnlLocation.Name = "pnlLocation"
        Me.pnlLocation.Size = New System.Drawing.Size(460, 150)
        Me.lblLocation.Location = New System.Drawing.Point(0, 0)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(460, 40)
        Me.lblLocation.Text = "Install BradaRen Client in this folder:"
        Me.txtInstallPath.Location = New System.Drawing.Point(0, 44)
        Me.txtInstallPath.Name = "txtInstallPath"
        Me.txtInstallPath.Size = New System.Drawing.Size(370, 20)
        Me.btnBrowse.Location = New System.Drawing.Point(380, 42)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(80, 24)
        Me.btnBrowse.Text = "&Browse..."
        '
        'pnlFinish
        '
        Me.pnlFinish.Controls.Add(Me.lblFinish)
        Me.pnlFinish.Location = New System.Drawing.Point(12, 40)
        Me.pnlFinish.Name = "pnlFinish"
        Me.pnlFinish.Size = New System.Drawing.Size(460, 150)
        Me.lblFinish.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFinish.Name = "lblFinish"
        '
        'btnOne, btnTwo, btnThree
        '
        Me.btnOne.Location = New System.Drawing.Point(232, 200)
        Me.btnOne.Name = "btnOne"
        Me.btnOne.Size = New System.Drawing.Size(75, 26)
        Me.btnTwo.Location = New System.Drawing.Point(315, 200)
        Me.btnTwo.Name = "btnTwo"
        Me.btnTwo.Size = New System.Drawing.Size(75, 26)
        Me.btnThree.Location = New System.Drawing.Point(397, 200)
        Me.btnThree.Name = "btnThree"
        Me.btnThree.Size = New System.Drawing.Size(75, 26)
        '
        'frmInstallerMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 238)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.pnlWelcome)
        Me.Controls.Add(Me.pnlLocation)
        Me.Controls.Add(Me.pnlFinish)
        Me.Controls.Add(Me.btnOne)
        Me.Controls.Add(Me.btnTwo)
        Me.Controls.Add(Me.btnThree)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmInstallerMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BradaRen Client Setup"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents pnlWelcome As System.Windows.Forms.Panel
    Friend WithEvents lblWelcome As System.Windows.Forms.Label
    Friend WithEvents pnlLocation As System.Windows.Forms.Panel
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents txtInstallPath As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents pnlFinish As System.Windows.Forms.Panel
    Friend WithEvents lblFinish As System.Windows.Forms.Label
    Friend WithEvents btnOne As System.Windows.Forms.Button
    Friend WithEvents btnTwo As System.Windows.Forms.Button
    Friend WithEvents btnThree As System.Windows.Forms.Button
End Class
