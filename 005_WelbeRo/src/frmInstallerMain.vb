''' <summary>
''' The install wizard: one InstallerPanel a step, shown one at a time under a caption, with the
''' three shared buttons rewired to the shown step.
''' </summary>
Public Class frmInstallerMain
    Private m_insInstaller As Installer
    Private m_lstPanels As New List(Of InstallerPanel)
    Private m_ipCurrent As InstallerPanel

    Private Sub frmInstallerMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        m_insInstaller = New Installer(Me)
        txtInstallPath.Text = m_insInstaller.InstallPath

        m_lstPanels.Add(New InstallerPanel(pnlWelcome, Installer.Steps.Welcome) With {.Text = "Welcome", .ButtonTwoEnabled = False,
            .ButtonOne_Click = AddressOf Cancel_Click, .ButtonThree_Click = AddressOf Next_Click})
        m_lstPanels.Add(New InstallerPanel(pnlLocation, Installer.Steps.Location) With {.Text = "Install Location", .ButtonThreeText = "&Install",
            .ButtonOne_Click = AddressOf Cancel_Click, .ButtonTwo_Click = AddressOf Prev_Click, .ButtonThree_Click = AddressOf Install_Click})
        m_lstPanels.Add(New InstallerPanel(pnlFinish, Installer.Steps.Finish) With {.Text = "Installation Complete", .ButtonOneEnabled = False,
            .ButtonTwoEnabled = False, .ButtonThreeText = "&Finish", .ButtonThree_Click = AddressOf Cancel_Click})
        ShowStep(Installer.Steps.Welcome)
    End Sub

    Private Sub ShowStep(insStep As Installer.Steps)
        For Each ipPanel As InstallerPanel In m_lstPanels
            ipPanel.Panel.Visible = (ipPanel.InstallerStep = insStep)
            If ipPanel.Panel.Visible Then m_ipCurrent = ipPanel
        Next

        lblTitle.Text = m_ipCurrent.Text
        btnOne.Text = m_ipCurrent.ButtonOneText
        btnTwo.Text = m_ipCurrent.ButtonTwoText
        btnThree.Text = m_ipCurrent.ButtonThreeText
        btnOne.Enabled = m_ipCurrent.ButtonOneEnabled
        btnTwo.Enabled = m_ipCurrent.ButtonTwoEnabled
        btnThree.Enabled = m_ipCurrent.ButtonThreeEnabled
    End Sub

#Region " Buttons "
    Private Sub btnOne_Click(sender As Object, e As EventArgs) Handles btnOne.Click
        m_ipCurrent.ButtonOne_Click.Invoke(sender, e)
    End Sub

    Private Sub btnTwo_Click(sender As Object, e As EventArgs) Handles btnTwo.Click
        m_ipCurrent.ButtonTwo_Click.Invoke(sender, e)
    End Sub

    Private Sub btnThree_Click(sender As Object, e As EventArgs) Handles btnThree.Click
        m_ipCurrent.ButtonThree_Click.Invoke(sender, e)
    End Sub

    Private Sub Cancel_Click(sender As Object, e As EventArgs)
        Close()
    End Sub

    Private Sub Prev_Click(sender As Object, e As EventArgs)
        ShowStep(CType(m_ipCurrent.InstallerStep - 1, Installer.Steps))
    End Sub

    Private Sub Next_Click(sender As Object, e As EventArgs)
        ShowStep(CType(m_ipCurrent.InstallerStep + 1, Installer.Steps))
    End Sub

    Private Sub Install_Click(sender As Object, e As EventArgs)
        m_insInstaller.InstallPath = txtInstallPath.Text
        Try
            Cursor = Cursors.WaitCursor
            m_insInstaller.Install()
            lblFinish.Text = Installer.PRODUCT_NAME & " has been installed in " & m_insInstaller.InstallPath & "."
            Next_Click(sender, e)
        Catch ex As Exception
            InstallerMain.Log.Add(ex)
            MessageBox.Show("The installation failed: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        m_insInstaller.BrowseForInstallPath()
        txtInstallPath.Text = m_insInstaller.InstallPath
    End Sub
#End Region
End Class
