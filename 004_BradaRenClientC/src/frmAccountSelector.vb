''' <summary>
''' Dialog for picking an account from the configuration, preselecting the last-used one or else the
''' first entry. OK stores the pick in SelectedAccount, records it as last used, optionally makes it
''' the default and saves; Close leaves SelectedAccount as Nothing.
''' </summary>
Public Class frmAccountSelector
    Public Property SelectedAccount As Account
    Private m_accConfig As AccountConfiguration

    Public Sub New(ByVal accConfig As AccountConfiguration)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_accConfig = accConfig
        cmbAccounts.BeginUpdate()
        cmbAccounts.DataSource = m_accConfig.Accounts
        cmbAccounts.EndUpdate()
        cmbAccounts.Refresh()
        cmbAccounts.Invalidate()

        Dim acc = m_accConfig.GetLastAccount()
        If acc IsNot Nothing Then
            cmbAccounts.SelectedItem = acc
        Else
            cmbAccounts.SelectedIndex = 0
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        SelectedAccount = Nothing
        Me.Close()
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        SelectedAccount = cmbAccounts.SelectedItem
        m_accConfig.LastAccountName = SelectedAccount.Name
        If chkDefault.Checked = True Then
            m_accConfig.SetDefaultAccount(SelectedAccount)
        End If
        ' One save persists both the last-used name and any default change made above.
        m_accConfig.Save()
        Me.Close()
    End Sub

    Private Sub cmbAccounts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbAccounts.SelectedIndexChanged
        ' The exact type match keeps OK disabled for a subclass of Account. Unticking the default
        ' box on each change ties it to the current pick.
        btnOk.Enabled = cmbAccounts.SelectedItem IsNot Nothing AndAlso cmbAccounts.SelectedItem.GetType() = GetType(Account)
        chkDefault.Checked = False
    End Sub

End Class
