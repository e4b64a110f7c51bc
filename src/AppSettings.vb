Public Class AppSettings

    ''' <summary>
    ''' The upper grid edits the default parameters, the lower one the text table, both through
    ''' Main1's binding sources.
    ''' </summary>
    Private Sub AppSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        DataGridView1.DataSource = Main1.DefaultSettingsBindingSource
        DataGridView2.DataSource = Main1.LanguageBindingSource
    End Sub

    ''' <summary>
    ''' The edits are kept in CaurdureData.ini when the dialog closes.
    ''' </summary>
    Private Sub AppSettings_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Main1.DefaultSettingsBindingSource.EndEdit()
        Main1.LanguageBindingSource.EndEdit()
        Main1.SaveSettings()
    End Sub
End Class
