''' <summary>
''' Lets the user add and remove the accounts in an AccountConfiguration, pick a default account or
''' the last-used option, and open an account's folder, with one panel per account stacked inside
''' pnlParent. The designer panel pnlAccount shows the first account, and each later account gets a
''' built copy whose controls share the same handlers. Each panel's Tag holds its Account, which
''' every handler reads back through the sender's Parent. Edits change the shared configuration
''' object in place and set dirty flags. Adding saves at once, and other changes are saved on
''' closing when the settings flag is set.
''' </summary>
Public Class frmAccountManagement

    Private m_AccountConfig As AccountConfiguration
    ''' <summary>
    ''' Set by every change made in this form; FormClosing saves the configuration only when it is
    ''' True.
    ''' </summary>
    Private m_blnDirtySettings As Boolean
    ''' <summary>
    ''' Set only when an account is added or removed, and read by the caller through DirtyAccounts.
    ''' </summary>
    Private m_blnDirtyAccounts As Boolean

    ReadOnly Property DirtyAccounts() As Boolean
        Get
            Return m_blnDirtyAccounts
        End Get
    End Property

    Sub New(ByVal accConfig As AccountConfiguration)
        InitializeComponent()
        'Store config
        m_AccountConfig = accConfig
        ' Showing the saved value raises chkUseLastAccount_CheckedChanged, which marks the settings
        ' dirty, so the flags are cleared after it.
        chkUseLastAccount.Checked = accConfig.UseLastAccount
        m_blnDirtySettings = False
        m_blnDirtyAccounts = False
        'Set up controls
        DrawItems()
    End Sub

    'Draws the user controls on screen
    Private Sub DrawItems()
        Dim pnlDuplicate As Panel
        ' Panels alternate by index parity: index 0 and 2 are light blue, index 1 and 3 light
        ' yellow.
        Dim colBackgrounds(1) As Color

        'Set background colors.
        colBackgrounds(0) = Color.LightBlue
        colBackgrounds(1) = Color.LightYellow

        ' Layout is suspended so that removing and adding panels does not relayout pnlParent on
        ' each step.
        Me.pnlParent.SuspendLayout()
        'Remove panels
        RemovePanels()
        ' The template panel is hidden rather than removed, because RemovePanels always keeps it.
        If m_AccountConfig.Accounts.Count = 0 Then
            pnlAccount.Visible = False
        Else
            'Loop through all accounts
            For intIndex As Integer = 0 To m_AccountConfig.Accounts.Count - 1
                If intIndex = 0 Then
                    'First one
                    Me.pnlAccount.Tag = m_AccountConfig.Accounts.Item(intIndex)
                    ' Setting Checked raises chkDefault_CheckedChanged when the value changes,
                    ' which updates the default account in the configuration and marks the
                    ' settings dirty.
                    chkDefault.Checked = m_AccountConfig.Accounts.Item(intIndex).Default
                    Me.lblAccount.Text = m_AccountConfig.Accounts.Item(intIndex).ToString
                    pnlAccount.BackColor = colBackgrounds(0)
                    Me.pnlAccount.Visible = True
                Else
                    'Duplicate for each subsequent account
                    pnlDuplicate = DuplicateOriginal(m_AccountConfig.Accounts.Item(intIndex), colBackgrounds(intIndex Mod 2))
                    If pnlDuplicate Is Nothing Then
                        Me.Close()
                        Exit Sub
                    End If
                    Me.pnlParent.Controls.Add(pnlDuplicate)
                    Me.pnlParent.PerformLayout()
                    ' Panels are stacked with no gap; with a template 40 high at Top 5, index 2
                    ' gets Top 40 * 2 + 5 = 85.
                    pnlDuplicate.Top = pnlAccount.Height * intIndex + pnlAccount.Top
                End If
            Next
        End If
        Me.pnlParent.ResumeLayout()
    End Sub

    Private Sub RemovePanels()
        Dim intIndex As Integer
        ' Each pass disposes one control, which takes it out of pnlParent.Controls, until only the
        ' template is left.
        While Me.pnlParent.Controls.Count <> 1
            ' The template is skipped by moving the index past it once; it is never disposed.
            If Me.pnlParent.Controls.Item(intIndex) Is Me.pnlAccount Then
                intIndex += 1
            End If
            'Dispose of controls
            For Each ctlCurr As Control In pnlParent.Controls.Item(intIndex).Controls
                ctlCurr.Dispose()
            Next
            Me.pnlParent.Controls.Item(intIndex).Dispose()
        End While
    End Sub

    Private Function DuplicateOriginal(ByVal accItem As Account, ByVal clrBackGround As Color) As Panel
        Dim pnlAdd As Panel
        Dim lblAdd As LinkLabel
        Dim btnAdd As Button
        Dim chkAdd As CheckBox

        ' Geometry and name are copied from the template; DrawItems sets Top afterwards to place
        ' the panel in the stack.
        pnlAdd = New Panel With {.Anchor = Me.pnlAccount.Anchor, .BackColor = clrBackGround, .BorderStyle = Me.pnlAccount.BorderStyle, .Location = Me.pnlAccount.Location, .Name = "pnlAccount", .Size = Me.pnlAccount.Size, .Tag = accItem, .Visible = True}
        pnlAdd.SuspendLayout()
        'Account link
        lblAdd = New LinkLabel
        pnlAdd.Controls.Add(lblAdd)
        'Remove button
        btnAdd = New Button
        pnlAdd.Controls.Add(btnAdd)
        'Default checkbox
        chkAdd = New CheckBox
        pnlAdd.Controls.Add(chkAdd)

        'Set up link label
        lblAdd.Anchor = Me.lblAccount.Anchor
        lblAdd.BackColor = clrBackGround
        lblAdd.ForeColor = Me.lblAccount.ForeColor
        lblAdd.Font = Me.lblAccount.Font
        lblAdd.Location = Me.lblAccount.Location
        lblAdd.Name = "lblAccount"
        lblAdd.Size = Me.lblAccount.Size
        lblAdd.Text = accItem.ToString
        lblAdd.Visible = True
        ' The copies share the template's handlers, which find their account through Parent.Tag
        ' rather than by control name.
        AddHandler lblAdd.LinkClicked, AddressOf lblAccount_LinkClicked
        'Remove button setup
        btnAdd.Anchor = Me.btnRemove.Anchor
        btnAdd.BackColor = Me.btnRemove.BackColor
        btnAdd.ForeColor = Me.btnRemove.ForeColor
        btnAdd.Font = Me.btnRemove.Font
        btnAdd.Location = Me.btnRemove.Location
        btnAdd.Name = "btnRemove"
        btnAdd.Size = Me.btnRemove.Size
        btnAdd.Text = Me.btnRemove.Text
        btnAdd.Visible = True
        AddHandler btnAdd.Click, AddressOf btnRemove_Click
        'Default check setup
        chkAdd.Anchor = Me.chkDefault.Anchor
        chkAdd.BackColor = clrBackGround
        ' Checked is set before the CheckedChanged handler is attached, so showing the stored
        ' value does not change the configuration.
        chkAdd.Checked = accItem.Default
        chkAdd.ForeColor = Me.chkDefault.ForeColor
        chkAdd.Font = Me.chkDefault.Font
        chkAdd.Location = Me.chkDefault.Location
        chkAdd.Name = "chkDefault"
        chkAdd.Size = Me.chkDefault.Size
        chkAdd.Text = Me.chkDefault.Text
        chkAdd.Visible = True
        AddHandler chkAdd.CheckedChanged, AddressOf chkDefault_CheckedChanged

        pnlAdd.ResumeLayout()
        'Return
        Return pnlAdd
    End Function

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim setAddition As AccountSettings
        Using objWizard As New frmSetupWizard
            ' Only a Yes result with non-Nothing Settings adds an account; any other result leaves
            ' everything unchanged.
            If objWizard.ShowDialog = Windows.Forms.DialogResult.Yes Then
                setAddition = objWizard.Settings
                If setAddition Is Nothing Then
                    Exit Sub
                End If
                'Add to account config
                Dim accNew As New Account(setAddition.AccountName.Decrypted)
                ' Duplicates are detected by Contains, so by whatever equality Account defines.
                If m_AccountConfig.Accounts.Contains(accNew) Then
                    MessageBox.Show("This account is already attached to this machine.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                ' The new account and its settings are saved immediately, not on closing.
                Me.m_AccountConfig.Accounts.Add(accNew)
                Me.m_AccountConfig.Save()
                'Save settings
                setAddition.Save()
                m_blnDirtySettings = True
                m_blnDirtyAccounts = True
            Else
                'User Chose not to add account
                Exit Sub
            End If
        End Using
        'Update the display
        DrawItems()
    End Sub

    Private Sub chkDefault_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDefault.CheckedChanged
        If sender.GetType Is GetType(CheckBox) Then
            Dim chkDefault As CheckBox = sender
            ' UnCheckAll runs before SetDefaultAccount because unchecking the other boxes raises
            ' this handler with Checked False, which calls ClearDefaultAccount; in the other order
            ' the new default would be cleared.
            Dim setTarget As Account
            'Get target settings
            setTarget = chkDefault.Parent.Tag
            'Update config
            If chkDefault.Checked Then
                'Uncheck all check boxes
                UnCheckAll(chkDefault)
                'Set the default account
                m_AccountConfig.SetDefaultAccount(setTarget)
            Else
                'Clear the default account
                m_AccountConfig.ClearDefaultAccount()
            End If
            'Flag the need to save
            m_blnDirtySettings = True
        End If
    End Sub

    ''' <summary>
    ''' Unchecks chkUseLastAccount unless it is the exempt box, then every CheckBox directly inside
    ''' the panels of pnlParent except the exempt one; passing Nothing unchecks them all.
    ''' </summary>
    Private Sub UnCheckAll(ByVal chkBoxExcempt As CheckBox)
        If chkBoxExcempt IsNot chkUseLastAccount Then
            'Uncheck use last account
            chkUseLastAccount.Checked = False
        End If
        Dim chkComponent As CheckBox
        For Each ctlCurrent As Control In pnlParent.Controls
            ' The exact type comparison only matches Panel and CheckBox, so derived types such as
            ' LinkLabel are not touched.
            If ctlCurrent.GetType Is GetType(Panel) Then
                For Each ctlChild As Control In ctlCurrent.Controls
                    If ctlChild.GetType Is GetType(CheckBox) Then
                        chkComponent = ctlChild
                        If chkBoxExcempt Is Nothing OrElse chkBoxExcempt IsNot chkComponent Then
                            chkComponent.Checked = False
                        End If
                    End If
                Next
            End If
        Next
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        If sender.GetType Is GetType(Button) Then
            Dim accTarget As Account = CType(sender, Button).Parent.Tag
            ' The settings are loaded only to give frmPassword the account's serial; removal
            ' happens only when that dialog returns OK.
            Dim setTarget As New AccountSettings(accTarget)
            'Verify account ownership
            Using frmCurr As New frmPassword(setTarget.AccountSerial.Decrypted)
                If frmCurr.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    'Remove from config
                    m_AccountConfig.Accounts.Remove(accTarget)
                    m_blnDirtySettings = True
                    m_blnDirtyAccounts = True
                    'Update the display
                    DrawItems()
                End If
            End Using
        End If
    End Sub

    'Opens account folder
    Private Sub lblAccount_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblAccount.LinkClicked
        Dim lblCurr As LinkLabel, strRoot As String
        ' The path is the install root without its trailing backslash plus the account's Path;
        ' root "C:\App\" and Path "\Acc1" give "C:\App\Acc1".
        If sender.GetType Is GetType(LinkLabel) Then
            lblCurr = CType(sender, LinkLabel)
            'Get root (installation folder)
            Using lantaviaStorage As New LANTAVIA.Storage(LANTAVIA.Storage.StorageLocations.Source)
                strRoot = lantaviaStorage.RootDirectory
            End Using
            'Trim root
            strRoot = strRoot.TrimEnd("\"c)
            'Get Account
            Dim accInfo As Account = lblCurr.Parent.Tag
            'Add account path
            strRoot &= accInfo.Path
            'Open explorer; where it cannot start (no explorer.exe under Mono) the dialog stays open
            Try
                Process.Start("explorer.exe", strRoot)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub chkUseLastAccount_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseLastAccount.CheckedChanged
        ' Checking this box unchecks every default box, and each of those raises
        ' chkDefault_CheckedChanged, which clears the default account.
        If chkUseLastAccount.Checked Then
            UnCheckAll(chkUseLastAccount)
        End If
        'Set value
        Me.m_AccountConfig.UseLastAccount = chkUseLastAccount.Checked
        'Dirty bit
        m_blnDirtySettings = True
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.Close()
    End Sub

    Private Sub frmAccountManagement_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Adding and removing accounts also set this flag, so every change made in the form
        ' reaches this save.
        If m_blnDirtySettings Then
            'Save config
            m_AccountConfig.Save()
        End If
    End Sub
End Class
