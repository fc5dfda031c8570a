''' <summary>
''' A form for adding and removing submitter switch entries kept in ALMEDOR.Settings.MCESubmitters,
''' a dictionary keyed by the MCE submitter text. Each change saves the settings and then rebinds
''' the list box to a new BindingSource over the dictionary. Load binds only when the dictionary
''' already exists, and adding creates it on first use.
''' </summary>
Public Class frmMCEOptions

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        If ALMEDOR.Settings.MCESubmitters Is Nothing Then
            ALMEDOR.Settings.MCESubmitters = New SerializableDictionary(Of String, AccountSettings.MCESubmitter)
        End If

        Try
            ' The entry is refused if the MCE text is already a key or if ContainsValue finds an
            ' equal MCESubmitter built from both text boxes.
            If Not ALMEDOR.Settings.MCESubmitters.ContainsKey(Me.txtMCESubmitter.Text) AndAlso Not ALMEDOR.Settings.MCESubmitters.ContainsValue(New AccountSettings.MCESubmitter(Me.txtMCESubmitter.Text, Me.txtNGSSubmitter.Text)) Then
                ALMEDOR.Settings.MCESubmitters.Add(Me.txtMCESubmitter.Text, New AccountSettings.MCESubmitter(Me.txtMCESubmitter.Text, Me.txtNGSSubmitter.Text))
                ALMEDOR.Settings.Save()
            Else
                MessageBox.Show("This Submitter Switch already exists.")
            End If
        Catch ex As Exception
            ' Any exception from Add or Save shows the same duplicate message.
            MessageBox.Show("This Submitter Switch already exists.")
        End Try

        Me.lstSubmitterSwitch.SuspendLayout()
        ' Clearing the source before binding a new BindingSource makes the list read the
        ' dictionary again after the change.
        Me.lstSubmitterSwitch.DataSource = Nothing
        Me.lstSubmitterSwitch.DataSource = New BindingSource(ALMEDOR.Settings.MCESubmitters, Nothing)

        ' "value" binds to the KeyValuePair's Value property, so each row shows the MCESubmitter
        ' rather than the key.
        Me.lstSubmitterSwitch.DisplayMember = "value"
        Me.lstSubmitterSwitch.Refresh()
        Me.lstSubmitterSwitch.ResumeLayout()
    End Sub

    Private Sub frmMCEOptions_Load(sender As Object, e As EventArgs) Handles Me.Load
        If ALMEDOR.Settings.MCESubmitters IsNot Nothing Then
            Me.lstSubmitterSwitch.DataSource = New BindingSource(ALMEDOR.Settings.MCESubmitters, Nothing)
            Me.lstSubmitterSwitch.DisplayMember = "value"
            Me.lstSubmitterSwitch.Refresh()
        End If
    End Sub

    Private Sub lstSubmitterSwitch_MouseDown(sender As Object, e As MouseEventArgs) Handles lstSubmitterSwitch.MouseDown
        ' Only a right-click acts, and only on the item already selected, and only once the type
        ' check confirms it is a dictionary pair, so the casts below are valid.
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso lstSubmitterSwitch.SelectedItem IsNot Nothing AndAlso lstSubmitterSwitch.SelectedItem.GetType Is GetType(KeyValuePair(Of String, AccountSettings.MCESubmitter)) Then
            If MessageBox.Show("This submitter will no longer be switched when you send claims. Are you sure you want to delete the option '" & CType(Me.lstSubmitterSwitch.SelectedItem, KeyValuePair(Of String, AccountSettings.MCESubmitter)).Value.ToString & "'?",
                               "Remove " + lstSubmitterSwitch.SelectedItem.ToString + "?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                ALMEDOR.Settings.MCESubmitters.Remove(CType(Me.lstSubmitterSwitch.SelectedItem, KeyValuePair(Of String, AccountSettings.MCESubmitter)).Key)
                ALMEDOR.Settings.Save()
                Me.lstSubmitterSwitch.SuspendLayout()
                Me.lstSubmitterSwitch.DataSource = Nothing
                ' Once the last entry is removed, the list is left unbound and empty.
                If ALMEDOR.Settings.MCESubmitters.Count > 0 Then
                    Me.lstSubmitterSwitch.DataSource = New BindingSource(ALMEDOR.Settings.MCESubmitters, Nothing)
                    Me.lstSubmitterSwitch.DisplayMember = "value"
                End If
                Me.lstSubmitterSwitch.Refresh()
                Me.lstSubmitterSwitch.ResumeLayout()
            End If
        End If
    End Sub
End Class
