''' <summary>
''' Keeps a list view of connected clients in step with events raised by ClientHandler, with one row
''' per client IP and an optional second column for the chat name. Each handler event is forwarded
''' to a private helper that marshals onto the UI thread with Invoke, then finds the row whose text
''' equals the IP. LoadUsers rebuilds the whole list from ClientHandler.ReturnOrganizedList on load
''' and on refresh. The kick and logoff buttons pass the first selected row's IP back to
''' ClientHandler.
''' </summary>
Public Class Form_ClientManager

    Public WithEvents ClientHandler As ClientHandler

    ''' <summary>
    ''' One shared signature lets each of the four helpers re-invoke itself on the UI thread.
    ''' </summary>
    Private Delegate Sub dClientChatJoin(ByVal ip As String, ByVal name As String)

    Public Sub New(ByRef CH As ClientHandler)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.ClientHandler = CH
    End Sub

    Private Sub Form_ClientManager_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        LoadUsers()
    End Sub

    Private Sub ClientChatJoin(ByVal ip As String, ByVal name As String)
        If LV_Users.InvokeRequired Then
            ' Invoke re-enters this method on the UI thread, where InvokeRequired is false and the
            ' else branch runs.
            LV_Users.Invoke(New dClientChatJoin(AddressOf ClientChatJoin), New Object() {ip, name})
        Else
            For i = 0 To LV_Users.Items.Count - 1
                If LV_Users.Items(i).Text.Equals(ip) Then
                    LV_Users.Items(i).SubItems.Add(New ListViewItem.ListViewSubItem With {.Text = name})
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub ClientError(ByVal ip As String, ByVal name As String)
        If LV_Users.InvokeRequired Then
            ' The name argument is unused here, so Nothing is passed.
            LV_Users.Invoke(New dClientChatJoin(AddressOf ClientError), New Object() {ip, Nothing})
        Else
            For i = 0 To LV_Users.Items.Count - 1
                If LV_Users.Items(i).Text.Equals(ip) Then
                    ' Exit For is needed because the loop's upper bound was fixed before RemoveAt
                    ' shortened the collection.
                    LV_Users.Items.RemoveAt(i)
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub ClientLeavesChat(ByVal ip As String, ByVal name As String)
        If LV_Users.InvokeRequired Then
            LV_Users.Invoke(New dClientChatJoin(AddressOf ClientLeavesChat), New Object() {ip, name})
        Else
            For i = 0 To LV_Users.Items.Count - 1
                If LV_Users.Items(i).Text.Equals(ip) Then
                    ' Subitem 1 is the chat-name column added by ClientChatJoin or LoadUsers, and
                    ' the IP cell at index 0 stays.
                    LV_Users.Items(i).SubItems.RemoveAt(1)
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub ClientLogin(ByVal ip As String, ByVal name As String)
        If LV_Users.InvokeRequired Then
            LV_Users.Invoke(New dClientChatJoin(AddressOf ClientLogin), New Object() {ip, name})
        Else
            ' A new row holds only the IP, and the name column is added later when the client
            ' joins chat.
            LV_Users.Items.Add(New ListViewItem With {.Text = ip})
        End If
    End Sub

    Private Sub ClientHandler_ClientChatJoin(ByVal IP As String, ByVal name As String) Handles ClientHandler.ClientChatJoin
        ClientChatJoin(IP, name)
    End Sub

    Private Sub ClientHandler_ClientError(ByVal IP As String, ByVal ErrorData As System.Exception) Handles ClientHandler.ClientError
        ' The exception is discarded, and the client's row is simply removed.
        ClientError(IP, String.Empty)
    End Sub

    Private Sub ClientHandler_ClientLeavesChat(ByVal IP As String) Handles ClientHandler.ClientLeavesChat
        ClientLeavesChat(IP, String.Empty)
    End Sub

    Private Sub ClientHandler_ClientLogin(ByVal IP As String) Handles ClientHandler.ClientLogin
        ClientLogin(IP, String.Empty)
    End Sub

    Private Sub btn_kick_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_kick.Click
        ' Only the first selected row is acted on, and nothing happens when no row is selected.
        If LV_Users.SelectedItems.Count > 0 Then ClientHandler.KickClient(LV_Users.SelectedItems(0).Text)
    End Sub

    Private Sub btn_logoff_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_logoff.Click
        If LV_Users.SelectedItems.Count > 0 Then ClientHandler.LogoutClient(LV_Users.SelectedItems(0).Text)
    End Sub

    Private Sub btn_refresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_refresh.Click
        LoadUsers()
    End Sub

    Private Sub LoadUsers()

        'empty list
        LV_Users.Items.Clear()

        For Each User In ClientHandler.ReturnOrganizedList
            Dim tmp As New ListViewItem With {.Text = User.IP}
            ' Clients with an empty chat name get no second column, which matches rows added by
            ' ClientLogin.
            If Not User.ChatName.Equals(String.Empty) Then
                tmp.SubItems.Add(New ListViewItem.ListViewSubItem With {.Text = User.ChatName})
            End If
            LV_Users.Items.Add(tmp)
        Next

    End Sub
End Class
