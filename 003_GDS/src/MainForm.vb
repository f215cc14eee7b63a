' This form is the main window of a client that chats with other users and uploads, searches,
' browses and downloads .pkm files through one BackendClass instance, BC. UI handlers build DLL
' message objects and pass them to BC.SendMessage. BC raises events, and their handlers pass the
' data to helpers that check InvokeRequired and call themselves again through Invoke, so the
' controls are touched on the thread that owns them. The chat identity is the user name, then "!",
' then the code from GenerateCode. HashName holds that code from login onward, and the identity is
' rebuilt from it to log off, to send messages and to filter the user's own join notices.
Imports System.Security.Cryptography
Imports System.Text

Public Class MainForm
#Region "Delegates"
    ''' <summary>
    ''' Each delegate matches the signature of one helper below, so that helper can pass itself to
    ''' Invoke and run again on the control's owning thread.
    ''' </summary>
    Private Delegate Sub d_LV_Search_Add(ByVal data As List(Of String))
    Private Delegate Sub d_LV_Browse_Add(ByVal data As List(Of String))
    Private Delegate Sub dInvididual(ByVal data As DLL.IndividualPerson)
    Private Delegate Sub dFullListEdit(ByVal list As List(Of String))
    Private Delegate Sub dEnableClient()
    Private Delegate Sub dEnableControl(ByVal ctrl As Control, ByVal [bool] As Boolean)
    Private Delegate Sub dShowInfoWindow(ByVal information As DLL.Information)
    Private Delegate Sub dDownload(ByVal info As DLL.PokemonData)
    Private Delegate Sub dBtnEnable(ByVal btn As Button, ByVal enabled As Boolean)
    Private Delegate Sub dMessageHandle(ByVal data As DLL.ChatMessage)
#End Region
#Region "Variables and objects"
    ''' <summary>
    ''' Set when shutdown begins. It stops FormClosing from running its body twice and stops
    ''' BC_ConnectionFailed from showing its dialogs.
    ''' </summary>
    Private IsClosing As Boolean = False
    ''' <summary>
    ''' WithEvents lets the Handles clauses below bind to BC's events. The object is created with
    ''' the form, and Load calls Begin on it.
    ''' </summary>
    Public WithEvents BC As New BackendClass
    ''' <summary>
    ''' The header that currently shows a "&gt; " or "&lt; " prefix. Both list views share this
    ''' field, so ColumnClick strips the prefix from it before marking the newly clicked header.
    ''' </summary>
    Private m_SortingColumn As ColumnHeader
    ''' <summary>
    ''' Empty until the first login. After that it holds the GenerateCode result for the credentials
    ''' used at that login.
    ''' </summary>
    Private HashName As String = String.Empty


#End Region
#Region "Chat: Socket"

    Private Sub btn_login_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_login.Click
        ' Both fields need at least five characters, the same threshold their TextChanged handlers
        ' use to colour them white. Shorter input makes the click do nothing.
        If tb_user.TextLength > 4 AndAlso tb_password.TextLength > 4 Then
            EnableControl(btn_logoff, True)
            EnableControl(btn_login, False)
            EnableControl(tb_user, False)
            EnableControl(tb_password, False)
            EnableControl(tb_data, True)
            EnableControl(cb_remember, False)
            EnableControl(rtb_chat, True)
            EnableControl(lb_users, True)
            ' The identity "user!code" is rebuilt later from tb_user.Text and HashName. tb_user
            ' stays disabled while logged in, so the rebuilt string matches the one sent here.
            HashName = GenerateCode(tb_user.Text, tb_password.Text)
            BC.SendMessage(New DLL.IndividualPerson With {.login = True, .person = String.Format("{0}!{1}", tb_user.Text, HashName)})
            tb_data.Focus()
            AcceptButton = btn_send
            ' Credentials are written to settings only when Remember is set, but Save runs either
            ' way.
            If My.Settings.Remember Then
                My.Settings.User = tb_user.Text
                My.Settings.Pass = tb_password.Text
            End If
            My.Settings.Save()
        End If
    End Sub
    Private Sub btn_logoff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_logoff.Click
        EnableControl(btn_logoff, False)
        EnableControl(btn_login, True)
        EnableControl(tb_user, True)
        EnableControl(tb_password, True)
        EnableControl(tb_data, False)
        EnableControl(cb_remember, True)
        EnableControl(rtb_chat, False)
        EnableControl(lb_users, False)
        ' The logoff notice carries the same identity as the login and sets login to False. The
        ' local user list is then emptied.
        BC.SendMessage(New DLL.IndividualPerson With {.login = False, .person = String.Format("{0}!{1}", tb_user.Text, HashName)})
        lb_users.Items.Clear()
    End Sub
    Private Sub tb_data_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tb_data.TextChanged
        ' Send is enabled only while the box has text, so clearing the box after a send disables
        ' it again.
        btn_send.Enabled = tb_data.Text.Length > 0
    End Sub
    Private Sub btn_send_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_send.Click
        BC.SendMessage(New DLL.ChatMessage With {.sender = String.Format("{0}!{1}", tb_user.Text, HashName), .message = tb_data.Text})
        tb_data.Clear()
    End Sub
    Private Sub tb_password_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tb_password.TextChanged
        tb_password.BackColor = If(tb_password.TextLength > 4, Color.White, Color.Red)
    End Sub
    Private Sub tb_user_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tb_user.TextChanged
        tb_user.BackColor = If(tb_user.TextLength > 4, Color.White, Color.Red)
    End Sub
    Private Sub cb_remember_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_remember.CheckedChanged
        ' Saved at once so that Load can refill the credentials on the next start.
        My.Settings.Remember = cb_remember.Checked
        My.Settings.Save()
    End Sub
#End Region
#Region "GTS Upload"
    Private Sub btn_browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_browse.Click
        Using open_dialog As New OpenFileDialog
            With open_dialog
                .Title = "Browse for a Pokémon"
                .Filter = "Pokémon File|*.pkm"
                .Multiselect = False
                .InitialDirectory = Application.StartupPath
                If .ShowDialog = Windows.Forms.DialogResult.OK Then tb_pkm_file.Text = .FileName
            End With
        End Using
    End Sub
    Private Sub btn_upload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_upload.Click
        Dim pokemon As New DLL.PokemonData
        pokemon.PokemonName = IO.Path.GetFileNameWithoutExtension(tb_pkm_file.Text)
        ' The whole file is read before the size check, and the ID comes from BC.MD5CalcFile on
        ' the same path.
        pokemon.PokemonData = IO.File.ReadAllBytes(tb_pkm_file.Text)
        pokemon.ID = BC.MD5CalcFile(tb_pkm_file.Text)
        ' Files over 236 bytes are dropped without a message. An accepted upload disables upload
        ' and browse until the server replies "2" or "3".
        If pokemon.PokemonData.Length <= 236 Then
            btn_upload.Enabled = False
            btn_browse.Enabled = False
            BC.SendMessage(pokemon)
            ' The reservation reuses the upload's ID and is sent straight after the upload, with
            ' Overwrite set.
            If cb_auto_reserve.Checked Then BC.SendMessage(New DLL.ReservePokemon With {.ID = pokemon.ID, .Overwrite = True})

        End If
    End Sub
    Private Sub tb_pkm_file_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tb_pkm_file.TextChanged
        ' EndsWith here is case-sensitive, so a path ending in ".PKM" keeps the button disabled.
        btn_upload.Enabled = IO.File.Exists(tb_pkm_file.Text) AndAlso tb_pkm_file.Text.EndsWith(".pkm")
    End Sub
#End Region

    ''' <summary>
    ''' IsClosing is set before disposing BC, so a connection failure raised during shutdown skips
    ''' the error dialog. Application.Exit raises FormClosing again, which then returns at once.
    ''' </summary>
    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If IsClosing Then Exit Sub
        IsClosing = True
        BC.Dispose()
        Application.Exit()
    End Sub
    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Starts BC before anything else. Its ConnectionEstablished and ConnectionFailed events
        ' drive what happens next.
        BC.Begin()
        cb_type.SelectedIndex = 0
        If My.Settings.Remember Then
            tb_user.Text = My.Settings.User
            tb_password.Text = My.Settings.Pass
            cb_remember.Checked = True
        Else
            ' When Remember is off, stored credentials are blanked in memory. They are persisted
            ' on the next Save, which runs at login or when the checkbox changes.
            My.Settings.Remember = False
            My.Settings.User = String.Empty
            My.Settings.Pass = String.Empty
        End If
        tb_pkm_search.Focus()
    End Sub

#Region "Browse Pokémon"
    Private Sub LoadDataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadDataToolStripMenuItem.Click
        ' Search = False asks for the full list rather than a name search. The placeholder row
        ' stays until LV_Browse_Add clears the list.
        Dim request As New DLL.SearchRequest With {.Search = False}
        BC.SendMessage(request)
        LV_Browse_pkm.Items.Add(New ListViewItem With {.Text = "Please wait..."})
        LV_Browse_pkm.Enabled = False
    End Sub
    Private Sub LV_Browse_pkm_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LV_Browse_pkm.DoubleClick
        ' The item's Tag holds the ID, the second "|" field of the result line. Options.UI asks
        ' for details, which arrive through IncomingInformation and open a PokemonInfo window.
        If LV_Browse_pkm.SelectedItems.Count > 0 Then BC.SendMessage(New DLL.RequestPokemonInformation With {.ID = LV_Browse_pkm.SelectedItems(0).Tag.ToString, .KeyOption = DLL.RequestPokemonInformation.Options.UI})
    End Sub
#End Region
    Private Sub LV_Search_pkm_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LV_Search_pkm.DoubleClick
        If LV_Search_pkm.SelectedItems.Count > 0 Then BC.SendMessage(New DLL.RequestPokemonInformation With {.ID = LV_Search_pkm.SelectedItems(0).Tag.ToString, .KeyOption = DLL.RequestPokemonInformation.Options.UI})
    End Sub
    Private Sub tb_pkm_search_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tb_pkm_search.TextChanged
        ' Search needs at least three characters.
        btn_search.Enabled = tb_pkm_search.TextLength >= 3
    End Sub
    Private Sub rtb_chat_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles rtb_chat.LinkClicked
        Dim link As String = e.LinkText.Trim
        If link.StartsWith("http://", StringComparison.OrdinalIgnoreCase) OrElse link.StartsWith("https://", StringComparison.OrdinalIgnoreCase) OrElse link.StartsWith("www.", StringComparison.OrdinalIgnoreCase) Then Process.Start(link)
    End Sub

    Private Sub DownloadPokemonData(ByVal data As DLL.PokemonData)
        ' Once Invoke returns, Return ends this call so the dialog is shown only on the UI thread.
        If InvokeRequired Then
            Invoke(New dDownload(AddressOf DownloadPokemonData), New Object() {data})
            Return
        Else
            Using save_dialog As New SaveFileDialog
            With save_dialog
                .Title = "Save Pokémon Data"
                .Filter = "Pokémon File|*.pkm"
                .InitialDirectory = Application.StartupPath
                ' The suggested file name is the received name plus ".pkm", matching how
                ' btn_upload_Click derives the name from the file name.
                .FileName = String.Format("{0}.pkm", data.PokemonName)
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    IO.File.WriteAllBytes(.FileName, data.PokemonData)
                End If
            End With
            End Using
        End If
    End Sub
    Private Sub ShowInfoWindow(ByVal information As DLL.Information)
        If InvokeRequired Then
            Invoke(New dShowInfoWindow(AddressOf ShowInfoWindow), New Object() {information})
        Else
            ' Opens a non-modal window. MainFormParent is set before Show so the window can reach
            ' this form.
            With New PokemonInfo(information)
                .MainFormParent = Me
                .Show()
            End With

        End If
    End Sub
    Private Sub EnableClient()
        ' Enables the tab control once the connection is up. Called from the ConnectionEstablished
        ' handler, which may run off the UI thread.
        If TabControl1.InvokeRequired Then
            TabControl1.Invoke(New dEnableClient(AddressOf EnableClient))
        Else
            TabControl1.Enabled = True
        End If

    End Sub
    Private Sub EnableControl(ByVal ctrl As Control, ByVal [bool] As Boolean)
        If ctrl.InvokeRequired Then
            ctrl.Invoke(New dEnableControl(AddressOf EnableControl), New Object() {ctrl, [bool]})
        Else
            ctrl.Enabled = [bool]
        End If
    End Sub
    Private Sub FullListEdit(ByVal list As List(Of String))
        If lb_users.InvokeRequired Then
            lb_users.Invoke(New dFullListEdit(AddressOf FullListEdit), New Object() {list})
        Else
            ' Replaces the whole user list with the server's copy. Setting Sorted then orders the
            ' entries.
            lb_users.Items.Clear()
            lb_users.Items.AddRange(list.ToArray)
            lb_users.Sorted = True
        End If
    End Sub
    Private Sub Individual(ByVal data As DLL.IndividualPerson)
        If lb_users.InvokeRequired Then
            lb_users.Invoke(New dInvididual(AddressOf Individual), New Object() {data})
        Else
            ' A login adds the person only if not already listed. A logoff removes every entry
            ' equal to the person.
            Select Case data.login
                Case True
                    If Not lb_users.Items.Contains(data.person) Then lb_users.Items.Add(data.person)
                Case False
                    SyncLock lb_users.Items
                        ' Walks backward so that RemoveAt never shifts an entry the loop has not
                        ' yet checked.
                        For counter As Integer = lb_users.Items.Count - 1 To 0 Step -1
                            If lb_users.Items(counter).ToString = data.person Then lb_users.Items.RemoveAt(counter)
                        Next
                    End SyncLock
            End Select
        End If
    End Sub
    Private Sub MessageHandler(ByVal data As DLL.ChatMessage)
        If rtb_chat.InvokeRequired Then
            rtb_chat.Invoke(New dMessageHandle(AddressOf MessageHandler), New Object() {data})
        Else
            ' The sender is shown in bold dark blue and the message in regular black, with a line
            ' feed after each message. The chat then scrolls to the caret.
            AppendStyledText(String.Format("{0}: ", data.sender), FontStyle.Bold, rtb_chat, Color.DarkBlue)
            AppendStyledText(String.Format("{0}{1}", data.message, vbLf), FontStyle.Regular, rtb_chat, Color.Black)
            rtb_chat.ScrollToCaret()
        End If
    End Sub
    Private Sub AppendStyledText(ByVal text As String, ByVal Style As FontStyle, ByVal RTB As RichTextBox, ByVal color As Color)
        RTB.AppendText(text)
        ' The selection is set to exactly the appended text by counting back from the new end. For
        ' example, a total of 20 characters after appending 6 selects positions 14 to 19, so the
        ' font and colour apply only there.
        RTB.SelectionStart = RTB.Text.Length - text.Length
        RTB.SelectionLength = text.Length
        RTB.SelectionFont = New Font(RTB.Font, Style)
        RTB.SelectionColor = color
    End Sub

#Region "BC Events"
    Private Sub BC_ChatFullList(ByVal sender As Object, ByVal e As DLL.FullList) Handles BC.ChatFullList
        FullListEdit(e.userlist)
    End Sub
    Private Sub BC_ChatIndividual(ByVal sender As Object, ByVal e As DLL.IndividualPerson) Handles BC.ChatIndividual
        ' The user's own join and leave notices are skipped because they carry this client's
        ' identity.
        If e.person <> String.Format("{0}!{1}", tb_user.Text, HashName) Then Individual(e)
    End Sub
    Private Sub BC_ChatMessage(ByVal sender As Object, ByVal e As DLL.ChatMessage) Handles BC.ChatMessage
        MessageHandler(e)
    End Sub
    Private Sub BC_ConnectionEstablished(ByVal sender As Object) Handles BC.ConnectionEstablished
        EnableClient()
        ' Right after enabling the tabs, sends a MessageStructure with Message "0".
        BC.SendMessage(New DLL.MessageStructure With {.Message = "0"})
    End Sub
    Private Sub BC_ConnectionFailed(ByVal sender As Object, ByVal ex As System.Exception) Handles BC.ConnectionFailed
        ' During shutdown, the error dialogs and the second Exit are skipped.
        If IsClosing Then Exit Sub
        If (MessageBox.Show("I'm sorry, but there was a connection error! You can press OK to see the error data or Cancel to close.", "Error!", MessageBoxButtons.OKCancel, MessageBoxIcon.Error) = Windows.Forms.DialogResult.OK) Then MessageBox.Show(String.Format("{0}{1}Copy this box by pressing Ctrl + C and post it for Alex Moreno to see.", ex.ToString, Environment.NewLine), "Stack Trace", MessageBoxButtons.OK, MessageBoxIcon.Error)
        ' The application exits whichever button the user picks.
        Application.Exit()
    End Sub
    Private Sub BC_DownloadingData(ByVal sender As Object, ByVal data As DLL.PokemonData) Handles BC.DownloadingData
        DownloadPokemonData(data)
    End Sub
    Private Sub BC_IncomingInformation(ByVal sender As Object, ByVal data As DLL.Information) Handles BC.IncomingInformation
        ShowInfoWindow(data)
    End Sub
    Private Sub BC_MessageFromServer(ByVal sender As Object, ByVal message As String) Handles BC.MessageFromServer
        ' Server codes "0" to "3" each show a fixed message. Only "2" and "3" end an upload and
        ' re-enable its buttons, through BtnEnable because this handler may run off the UI thread.
        ' Any other string is ignored.
        Select Case message
            Case "0"
                MessageBox.Show("Your reservation has been accepted. Please connect to the Global Trade Station to receive your Pokémon.", "Reservation Completed.", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Case "1"
                MessageBox.Show("Your reservation was rejected because you already have one on the server. Please enable the 'Override Reservations' option in the Settings Tab of the program", "Reservation Rejected", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Case "2"
                MessageBox.Show("Your upload was processed and completed successfully! Thank you for submitting your Pokémon to the Global Distribution System.", "Upload Successful!", MessageBoxButtons.OK, MessageBoxIcon.Information)
                BtnEnable(btn_upload, True)
                BtnEnable(btn_browse, True)
            Case "3"
                MessageBox.Show("Your upload was rejected. Possible reasons are that the Pokémon is already on the Global Distribution System, the server request timed out, or there was an error saving your Pokémon", "Upload rejected", MessageBoxButtons.OK, MessageBoxIcon.Error)
                BtnEnable(btn_upload, True)
                BtnEnable(btn_browse, True)
        End Select
    End Sub
    Private Sub BC_SearchResults(ByVal sender As Object, ByVal e As BackendClass.SearchResultObject) Handles BC.SearchResults
        ' IsSearch picks the target list. Invoke runs the matching adder on that list view's
        ' thread and waits for it to finish.
        Select Case e.IsSearch
            Case False
                LV_Browse_pkm.Invoke(New d_LV_Browse_Add(AddressOf LV_Browse_Add), New Object() {e.Result})
            Case True
                LV_Search_pkm.Invoke(New d_LV_Search_Add(AddressOf LV_Search_Add), New Object() {e.Result})
        End Select

    End Sub
#End Region
#Region "ListView"
    Private Sub ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LV_Search_pkm.ColumnClick, LV_Browse_pkm.ColumnClick
        Dim lv As ListView = DirectCast(sender, ListView)

        Dim new_sorting_column As ColumnHeader = lv.Columns(e.Column)

        Dim sort_order As System.Windows.Forms.SortOrder
        ' The sort order is worked out from the old header's prefix. Clicking "Name" first gives
        ' "> Name", ascending. Clicking it again sees "> " and gives "< Name", descending, and a
        ' third click gives ascending again. Clicking another column strips the old prefix and
        ' starts the new column ascending.
        If m_SortingColumn Is Nothing Then
            sort_order = SortOrder.Ascending
        Else
            If new_sorting_column.Equals(m_SortingColumn) Then
                If m_SortingColumn.Text.StartsWith("> ") Then
                    sort_order = SortOrder.Descending
                Else
                    sort_order = SortOrder.Ascending
                End If
            Else
                sort_order = SortOrder.Ascending
            End If
            ' Removes the two-character prefix added on the previous click. This relies on every
            ' m_SortingColumn having been prefixed below.
            m_SortingColumn.Text = m_SortingColumn.Text.Substring(2)
        End If

        m_SortingColumn = new_sorting_column

        If sort_order = SortOrder.Ascending Then
            m_SortingColumn.Text = "> " & m_SortingColumn.Text
        Else
            m_SortingColumn.Text = "< " & m_SortingColumn.Text
        End If

        ' A new sorter is set on each click with the column index and order, then Sort applies it.
        lv.ListViewItemSorter = New clsListviewSorter(e.Column, sort_order)
        lv.Sort()
    End Sub
#End Region
#Region "BC Receives Data"
    Private Sub LV_Search_Add(ByVal data As List(Of String))
        Try
            LV_Search_pkm.Items.Clear()
            LV_Search_pkm.BeginUpdate()
            For Each info As String In data
                Dim newinfo() As String = info.Split("|"c)
                Dim viewitem As New ListViewItem With {.Text = newinfo(0), .Tag = newinfo(1)}
                With viewitem.SubItems
                    .Add(New ListViewItem.ListViewSubItem With {.Text = If(newinfo(2) = "127.0.0.1", "No", "Yes")})
                    .Add(New ListViewItem.ListViewSubItem With {.Text = newinfo(3)})
                End With
                LV_Search_pkm.Items.Add(viewitem)
            Next
            LV_Search_pkm.EndUpdate()
            ' Sorts with whatever sorter ColumnClick last set, then restores the controls that
            ' btn_search_Click disabled.
            LV_Search_pkm.Sort()
            LV_Search_pkm.Enabled = True
            btn_search.Enabled = True
            tb_pkm_search.Enabled = True
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    Private Sub LV_Browse_Add(ByVal data As List(Of String))
        Try
            LV_Browse_pkm.Items.Clear()
            LV_Browse_pkm.BeginUpdate()
            ' Same line format as the search list, but the browse list is not sorted here and only
            ' the list view is re-enabled.
            For Each info As String In data
                Dim newinfo() As String = info.Split("|"c)
                Dim viewitem As New ListViewItem With {.Text = newinfo(0), .Tag = newinfo(1)}
                With viewitem.SubItems
                    .Add(New ListViewItem.ListViewSubItem With {.Text = If(newinfo(2) = "127.0.0.1", "No", "Yes")})
                    .Add(New ListViewItem.ListViewSubItem With {.Text = newinfo(3)})
                End With
                LV_Browse_pkm.Items.Add(viewitem)
            Next
            LV_Browse_pkm.EndUpdate()
            LV_Browse_pkm.Enabled = True
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Builds a seven-character code from two MD5 hex strings of 32 characters each. The password
    ''' hash keeps its first five and last character, Remove(5, 26). The user hash keeps its last
    ''' four, Remove(0, 28). Those ten characters are hashed again, and the result keeps its first
    ''' six and last character, Remove(6, 25). The same credentials always give the same code.
    ''' </summary>
    Public Function GenerateCode(ByVal user As String, ByVal pass As String) As String
        Dim passmd5 As String = getMD5Hash(pass)
        passmd5 = passmd5.Remove(5, passmd5.Length - 6)
        Dim usermd5 As String = getMD5Hash(user)
        usermd5 = usermd5.Remove(0, usermd5.Length - 4)
        Dim bothmd5 As String = getMD5Hash(String.Format("{0}{1}", passmd5, usermd5))
        bothmd5 = bothmd5.Remove(6, bothmd5.Length - 7)
        GenerateCode = bothmd5
    End Function
    Private Function getMD5Hash(ByVal strToHash As String) As String
        Dim md5Obj As New System.Security.Cryptography.MD5CryptoServiceProvider()
        ' Characters outside ASCII are encoded as "?" before hashing.
        Dim bytesToHash() As Byte = System.Text.Encoding.ASCII.GetBytes(strToHash)

        bytesToHash = md5Obj.ComputeHash(bytesToHash)

        Dim strResult As String = ""

        For Each b As Byte In bytesToHash
            ' Each byte becomes two lowercase hex digits, giving 32 characters for the 16-byte
            ' hash.
            strResult += b.ToString("x2")
        Next

        Return strResult
    End Function

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Each tab index sets its own default button and focus. On the chat tab, index 3, they
        ' depend on whether the user is logged in, judged by btn_login being enabled.
        Select Case TabControl1.SelectedIndex
            Case 0
                AcceptButton = btn_search
                tb_pkm_search.Focus()
            Case 2
                AcceptButton = btn_browse
                tb_pkm_file.Focus()
            Case 1
                AcceptButton = Nothing
            Case 3
                AcceptButton = If(btn_login.Enabled, btn_login, btn_send)
                If btn_login.Enabled Then tb_user.Focus() Else tb_data.Focus()
            Case Else
                AcceptButton = Nothing
        End Select
    End Sub
    Private Sub TabPage2_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TabPage2.DragDrop
        If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
            Dim files() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
            ' Only the first dropped file is used. Setting the text runs tb_pkm_file_TextChanged,
            ' which checks the path.
            tb_pkm_file.Text = files(0)
        End If
    End Sub
    Private Sub TabPage2_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TabPage2.DragEnter
        If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
            ' The Copy effect is what allows DragDrop to fire for file drops. Any other data is
            ' refused.
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    Private Sub btn_clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_clear.Click
        LV_Search_pkm.Items.Clear()
    End Sub
    Private Sub btn_search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_search.Click
        ' Sends a name search, then shows a placeholder and locks the search controls until
        ' LV_Search_Add fills the list and re-enables them.
        BC.SendMessage(New DLL.SearchRequest With {.Search = True, .Name = tb_pkm_search.Text})
        LV_Search_pkm.Items.Clear()
        LV_Search_pkm.Items.Add(New ListViewItem With {.Text = "Please wait..."})
        LV_Search_pkm.Enabled = False
        btn_search.Enabled = False
        tb_pkm_search.Enabled = False

    End Sub
    Private Sub BtnEnable(ByVal btn As Button, ByVal enabled As Boolean)
        If btn.InvokeRequired Then
            btn.Invoke(New dBtnEnable(AddressOf BtnEnable), New Object() {btn, enabled})
        Else
            btn.Enabled = enabled
        End If
    End Sub

    Private Sub lb_users_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lb_users.DoubleClick
        If lb_users.SelectedItem IsNot Nothing AndAlso lb_users.SelectedItem.ToString <> String.Empty Then
            ' Takes the name part of an identity "name!code". With more than two parts, everything
            ' before the last "!" is kept, so "a!b!1234567" gives "a!b". With two parts,
            ' "bob!1234567" gives "bob". The name and ": " are then appended to the message box.
            Dim prenameraw() As String = lb_users.SelectedItem.ToString.Split("!"c)
            Dim preName As String = String.Empty
            Debug.WriteLine(prenameraw.GetUpperBound(0))
            If prenameraw.GetUpperBound(0) > 1 Then
                preName = String.Join("!", prenameraw, 0, prenameraw.GetUpperBound(0))
            Else
                preName = prenameraw(0)
            End If
            tb_data.AppendText(String.Format("{0}: ", preName))
            tb_data.Focus()
        End If
    End Sub
End Class
