Imports System.Text.RegularExpressions

Public Class Form_IP

    Private Sub Form_IP_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        If My.Settings.RemoteIP <> String.Empty Then
            ' Setting Text raises TextChanged, which sets the Save button and colour before the
            ' form shows.
            tb_IP.Text = My.Settings.RemoteIP
        Else
            tb_IP.Text = "0.0.0.0"
        End If
        cb_auto.Checked = My.Settings.AutoConnect
    End Sub

    Private Function IsIPv4(ByVal ip As String) As Boolean
        Dim IPv4Regex As New Regex("^(25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)\.(25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)\.(25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)\.(25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)$")
        Return IPv4Regex.IsMatch(ip)
    End Function


    Private Sub tb_IP_TextChanged(sender As System.Object, e As System.EventArgs) Handles tb_IP.TextChanged
        ' Disabling Save also blocks Enter, since Save is the AcceptButton.
        btn_save.Enabled = IsIPv4(tb_IP.Text)
        If IsIPv4(tb_IP.Text) Then
            tb_IP.BackColor = Color.White
        Else
            tb_IP.BackColor = Color.Red
        End If
    End Sub

    Private Sub btn_save_Click(sender As System.Object, e As System.EventArgs) Handles btn_save.Click
        ' All settings are written and saved before MainForm is created, so the stored values are
        ' already updated when it starts.
        My.Settings.RemoteIP = tb_IP.Text
        My.Settings.AutoConnect = cb_auto.Checked
        My.Settings.Save()
        Dim f As New MainForm
        f.Show()
        Me.Close()

    End Sub

    Private Sub btn_cancel_Click(sender As System.Object, e As System.EventArgs) Handles btn_cancel.Click
        ' Closing without saving discards any edits to the address or checkbox.
        Me.Close()
    End Sub

End Class
