Public Class EULA

    ' Agreeing is stored as EULA "0", so the prompt is not shown again, and hiding the prompt
    ' lets TranscriptiScan_Load go on.
    Private Sub cmdAgree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAgree.Click
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "EULA", "0")
        Me.Visible = False
    End Sub

    Private Sub cmdDisagree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDisagree.Click
        End
    End Sub

    ' Closing the prompt without agreeing ends the program too.
    Private Sub EULA_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\TranscriptiScan", "EULA", "") <> "0" Then End
    End Sub
End Class
