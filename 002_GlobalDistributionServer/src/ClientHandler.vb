Imports System.Net.Sockets
Imports DLL
Imports System.Timers
Imports System.IO
Imports System.Net
Imports System.Threading.Thread
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Diagnostics.Debug


''' <summary>
''' Keeps one Client per remote IP in a locked list, passes chat logins and logouts on to every
''' logged-in peer, and re-raises per-connection activity as its own public events. AcceptClient
''' wraps a TcpClient and refuses a second connection from an IP already in the list. Each Client
''' deserializes objects on its own background thread: IndividualPerson records go through
''' ClientChatHandler and everything else surfaces as ClientMessage. Read or write failures, and
''' KickClient, end in ErrorHandler, which drops the client, announces the departure if it was in
''' chat and raises ClientError. Every send runs on a new thread that iterates the list under its
''' lock, and each Client's timer sends a message 9 seconds after its last successful send.
''' </summary>
Public Class ClientHandler

#Region "Private Variables"

    ''' <summary>
    ''' Handlers run on the clients' read and sender threads, so every access to this list takes a
    ''' lock on the list itself.
    ''' </summary>
    Private ClientList As New List(Of Client)
    ''' <summary>
    ''' Keeps a timestamped copy of every Log line under its own lock, separate from the client
    ''' list's lock.
    ''' </summary>
    Private LogData As New List(Of String)

#End Region

#Region "Events"

    Public Event ClientLogin(ByVal IP As String)
    Public Event ClientChatJoin(ByVal IP As String, ByVal name As String)
    Public Event ClientLeavesChat(ByVal IP As String)
    Public Event ClientMessage(ByVal IP As String, ByVal data As Object)
    Public Event ClientError(ByVal IP As String, ByVal ErrorData As Exception)
    Public Event Logging(ByVal log As String)

#End Region

#Region "Public Structures"


    ''' <summary>
    ''' A detached snapshot of one client, so callers can read names without holding the list lock.
    ''' </summary>
    Public Structure StoredClient
        Property IP As String
        Property ChatName As String
    End Structure

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Only ErrorOut is detached, so a read thread that fails while its socket closes cannot call
    ''' ErrorHandler, which would remove entries and broadcast departures during shutdown. The list
    ''' itself is not cleared.
    ''' </summary>
    Public Sub Dispose()
        For i As Integer = ClientList.Count - 1 To 0 Step -1
            RemoveHandler ClientList(i).ErrorOut, AddressOf ErrorHandler
            ClientList(i).Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Walks the list from the end, so the newest connection comes first: with A then B connected,
    ''' the result is B, A.
    ''' </summary>
    Public Function ReturnOrganizedList() As List(Of StoredClient)
        Dim x As New List(Of StoredClient)
        SyncLock ClientList
            For i As Integer = ClientList.Count - 1 To 0 Step -1
                Dim temp = ClientList.Item(i)
                Dim store As New StoredClient
                store.IP = temp.IP
                store.ChatName = temp.Username
                x.Add(store)
            Next
        End SyncLock
        Return x
    End Function

    ''' <summary>
    ''' Constructing the Client already starts its read thread and timer, so even a rejected
    ''' duplicate is briefly live before it is disposed.
    ''' </summary>
    Public Sub AcceptClient(ByVal Client As TcpClient)

        Dim tempclient As New Client(Client)
        ' Reading IP here caches it inside Client before any disposal, so later log lines and
        ' events still carry the address after the socket closes.
        Log("Connection from " & tempclient.IP)

        ' Only the address is compared, not the port, so a second connection from the same machine
        ' is refused.
        If CheckForExistingClient(tempclient.IP) = False Then

            Log(tempclient.IP & " isn't already connected, they are accepted.")
            AddHandler tempclient.Message, AddressOf MessageHandler
            AddHandler tempclient.ErrorOut, AddressOf ErrorHandler
            AddHandler tempclient.ChatInformation, AddressOf ClientChatHandler
            SyncLock ClientList
                ClientList.Add(tempclient)
            End SyncLock

            RaiseEvent ClientLogin(tempclient.IP)

        Else

            Log(tempclient.IP & " already is connected, disconnect this one.")
            ' No handlers are attached on this path, so the rejected connection raises no
            ' ClientError or ClientLogin.
            tempclient.Dispose()

        End If


    End Sub

    ''' <summary>
    ''' Disconnects the client as if its connection had died.
    ''' </summary>
    Public Sub KickClient(ByVal IP As String)
        Dim Client As Client = ReturnClient(IP)
        If Client Is Nothing Then Exit Sub
        ' Its read thread must not report the closed connection a second time.
        RemoveHandler Client.ErrorOut, AddressOf ErrorHandler
        Client.Dispose()
        ' Dispose does not touch Username, so ErrorHandler still sees a logged-in client and
        ' removes it, announces it and raises ClientError exactly once.
        ErrorHandler(Client, New Exception(IP & " was kicked."))
    End Sub

    ''' <summary>
    ''' Ends the client's chat session as its own logout does.
    ''' </summary>
    Public Sub LogoutClient(ByVal IP As String)
        Dim Client As Client = ReturnClient(IP)
        ' Builds the same logout record that the read thread raises. ClientChatHandler then clears
        ' Username, and the connection stays open.
        If Client IsNot Nothing AndAlso Client.Loggedin Then ClientChatHandler(Client, New IndividualPerson With {.person = Client.Username, .login = False})
    End Sub

    ''' <summary>
    ''' A logged-in client is listed as its IP followed by " (name)". Any other client is listed as
    ''' the bare IP, newest first.
    ''' </summary>
    Public Function ReturnIPList() As List(Of String)
        Dim IPList As New List(Of String)
        SyncLock ClientList
            For i As Integer = ClientList.Count - 1 To 0 Step -1
                If ClientList(i).Loggedin = True Then
                    IPList.Add(ClientList(i).IP & " (" & ClientList(i).Username & ")")
                Else
                    IPList.Add(ClientList(i).IP)
                End If
            Next
        End SyncLock

        Return IPList
    End Function

#End Region

#Region "Private Methods"

#Region "Main Client Actions"

    ''' <summary>
    ''' A client whose endpoint could not be read has an empty IP, so two such clients count as the
    ''' same one here.
    ''' </summary>
    Private Function CheckForExistingClient(ByVal IP As String) As Boolean
        SyncLock ClientList
            For i As Integer = ClientList.Count - 1 To 0 Step -1
                If ClientList(i).IP = IP Then
                    Return True
                End If
            Next
        End SyncLock

        Return False
    End Function

    ''' <summary>
    ''' Returning inside SyncLock releases the lock. If several entries matched, the newest one
    ''' would win.
    ''' </summary>
    Private Function ReturnClient(ByVal IP As String) As Client
        SyncLock ClientList
            For i As Integer = ClientList.Count - 1 To 0 Step -1
                If ClientList(i).IP = IP Then
                    Return ClientList(i)
                End If
            Next
        End SyncLock

        Return Nothing

    End Function

#End Region

#Region "Handlers"

    ''' <summary>
    ''' Runs on the client's read thread, so ClientMessage subscribers are called off the thread
    ''' that accepted the client.
    ''' </summary>
    Private Sub MessageHandler(ByVal sender As Client, ByVal data As Object)
        RaiseEvent ClientMessage(sender.IP, data)
    End Sub

    ''' <summary>
    ''' Can be reached from the read thread, from any failing sender thread and from KickClient, so
    ''' it may run more than once for one client. Remove is then a no-op, and the cleared Username
    ''' skips the second announcement.
    ''' </summary>
    Private Sub ErrorHandler(ByVal sender As Client, ByVal ExceptionData As Exception)
        SyncLock ClientList
            ' List.Remove compares through Client's IEquatable Equals, which matches by IP. This
            ' is the sender itself, because AcceptClient never stores two entries with the same
            ' IP.
            ClientList.Remove(sender)
        End SyncLock

        If sender.Loggedin Then
            RaiseEvent ClientLeavesChat(sender.IP)
            Dim tempname As String = sender.Username
            ' Clearing the name makes Loggedin false before the broadcasts, so the departing
            ' client is not among their recipients and repeat calls stay silent.
            sender.Username = String.Empty
            sender.Dispose()
            ' Each broadcast runs on its own thread, so peers may receive the logout record and
            ' the server notice in either order.
            SendChatMessage(New IndividualPerson With {.person = tempname, .login = False})
            SendChatMessage(New ChatMessage With {.sender = "SERVER", .message = String.Format("{0} has disconnected from the server!", tempname)})
        End If

        Log(sender.IP & " has disconnected.")
        RaiseEvent ClientError(sender.IP, ExceptionData)
    End Sub

    ''' <summary>
    ''' For a login the read thread has already set Username, so the joining client is itself in the
    ''' broadcasts. For a logout from LogoutClient, Username is cleared here rather than on the read
    ''' thread.
    ''' </summary>
    Private Sub ClientChatHandler(ByVal sender As Client, ByVal data As IndividualPerson)
        Const Join As Boolean = True

        'Send a message to everyone
        Dim temp As New ChatMessage With {.sender = "SERVER"}
        ' Any record with login False is treated as leaving. The read thread only raises it for a
        ' client that is already logged in.
        If Not data.login Then
            sender.Username = String.Empty
            'Message that the client left.
            Log(data.person & " has left the chatroom (IP: " & sender.IP & ")")
            temp.message = data.person & " has left the chatroom."
            RaiseEvent ClientLeavesChat(sender.IP)
        ElseIf data.login = Join Then
            ' Message that the client joined.
            Log(data.person & " has joined the chatroom. (IP:" & sender.IP & ")")
            temp.message = data.person & " has joined the chatroom."
            RaiseEvent ClientChatJoin(sender.IP, data.person)
        End If
        'Send Actual Message
        SendChatMessage(temp)

        'Now, how the event works itself.
        SendChatMessage(data)

        ' Only true after a join, because a leave cleared Username above.
        If sender.Loggedin Then
            ' This list is built now, while the broadcasts above run later on their own threads.
            ' It includes the sender's own name.
            Dim userlist As New FullList With {.userlist = GetFullChatList()}

            'Make sure the sender has the complete chatroom
            sender.SendMessage(New IndividualPerson With {.login = False, .person = sender.Username})
            sender.SendMessage(userlist)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Names come out newest-first, matching the order of the client list.
    ''' </summary>
    Private Function GetFullChatList() As List(Of String)
        Dim list As New List(Of String)
        SyncLock ClientList
            For i As Integer = ClientList.Count - 1 To 0 Step -1
                If ClientList(i).Loggedin Then
                    list.Add(ClientList(i).Username)
                End If
            Next
        End SyncLock

        Return list
    End Function

    ''' <summary>
    ''' Subscribers to Logging get the bare text, while the stored copy is prefixed with the short
    ''' local time.
    ''' </summary>
    Private Sub Log(ByVal data As String)
        SyncLock LogData
            LogData.Add(Date.Now.ToShortTimeString & ": " & data)
        End SyncLock
        RaiseEvent Logging(data)
    End Sub


#End Region

#Region "Messenging"

    ''' <summary>
    ''' Returns at once. Delivery happens later to every listed client whose IP matches, and nothing
    ''' happens if none does.
    ''' </summary>
    Public Sub SendSpecificMessage(ByVal IP As String, ByVal data As Object)
        Dim temp As New Threading.Thread(AddressOf ThreadedSpecificMessage)
        temp.IsBackground = True
        temp.Start(New ThreadedMessageData With {.IP = IP, .Data = data})
    End Sub

    Public Sub SendMessageToAll(ByVal data As Object)
        Dim send As New Threading.Thread(AddressOf ThreadedMessageToAll)
        send.IsBackground = True
        send.Start(data)
    End Sub

    ''' <summary>
    ''' Unlike SendMessageToAll, this reaches only clients with a non-empty Username.
    ''' </summary>
    Public Sub SendChatMessage(ByVal data As Object)
        Dim send As New Threading.Thread(AddressOf ThreadedChatMessage)
        send.IsBackground = True
        send.Start(data)
    End Sub

#End Region

#Region "Private Threads"

    ''' <summary>
    ''' SendMessage only starts a thread, so the lock is held while sends are queued, not during the
    ''' network writes.
    ''' </summary>
    Private Sub ThreadedChatMessage(ByVal data As Object)
        SyncLock ClientList
            For i As Integer = ClientList.Count - 1 To 0 Step -1
                If ClientList(i).Loggedin Then
                    ClientList(i).SendMessage(data)
                End If
            Next
        End SyncLock
    End Sub

    Private Sub ThreadedMessageToAll(ByVal data As Object)
        SyncLock ClientList
            For i As Integer = ClientList.Count - 1 To 0 Step -1
                ClientList(i).SendMessage(data)
            Next
        End SyncLock
    End Sub

    Private Sub ThreadedSpecificMessage(ByVal data As Object)
        ' Unboxes the structure packed by SendSpecificMessage, so each call works on its own copy
        ' of IP and Data.
        Dim MessageInfo As ThreadedMessageData = data
        SyncLock ClientList
            For i As Integer = ClientList.Count - 1 To 0 Step -1
                If ClientList(i).IP = MessageInfo.IP Then
                    ClientList(i).SendMessage(MessageInfo.Data)
                End If
            Next
        End SyncLock
    End Sub

#End Region

#Region "Private Classes"

    Private Structure ThreadedMessageData
        Property IP As String
        Property Data As Object
    End Structure

    Public Enum Message
        ReservationAccepted = 0
        ReservationRejected = 1
        UploadSuccessful = 2
        UploadFailed = 3
    End Enum

#Region "Main Client Class"

    ''' <summary>
    ''' Owns one TcpClient, its read thread and its timer. It reports to ClientHandler only through
    ''' its three events.
    ''' </summary>
    Private Class Client
        Implements IEquatable(Of Client)


        ' Private Variables
        Private PublicIP As String = String.Empty
        ''' <summary>
        ''' Created with the object but started in the constructor. As a background thread it will
        ''' not keep the process alive.
        ''' </summary>
        Private readThread As New System.Threading.Thread(AddressOf client_doRead) With {.IsBackground = True}
        Private m_Client As TcpClient
        Private BinFormatter As BinaryFormatter
        ''' <summary>
        ''' With AutoReset on it fires every 9000 ms, but each successful send restarts it, so it
        ''' only fires after 9 seconds without a send.
        ''' </summary>
        Private WithEvents Timer As New Timers.Timer With {.AutoReset = True, .Interval = 9000, .Enabled = False}
        ''' <summary>
        ''' An empty Username means the client is not in chat, and Loggedin derives from it alone.
        ''' </summary>
        Property Username As String = String.Empty

        Friend Event Message(ByVal cli As Client, ByVal obj As Object)
        Friend Event ErrorOut(ByVal cli As Client, ByVal err As Exception)
        Friend Event ChatInformation(ByVal cli As Client, ByVal data As IndividualPerson)


#Region "New Methods"

        ''' <summary>
        ''' The read thread starts before the timer, so incoming data can be read before the first
        ''' timed send.
        ''' </summary>
        Public Sub New(ByVal client As TcpClient)

            m_Client = client

            'Basic Setup
            m_Client.SendBufferSize = 1400
            m_Client.ReceiveBufferSize = 1400

            readThread.Start()

            Timer.Enabled = True
            Timer.Start()

        End Sub

        Private Sub client_doRead() 'This will be called from the read thread.
            Const Join = True

            Try 'Blanket try catch, should only return on an error
                While True 'Loops forever until the Tcp died
                    ' Deserialize blocks until a whole object has arrived. A serialized null makes
                    ' the GetType call below throw, which ends in the general catch and ErrorOut.
                    Dim received As Object = New BinaryFormatter With {.Binder = New MessageBinder}.Deserialize(m_Client.GetStream)

                    'Check for a chat message first.
                    If received.GetType Is GetType(IndividualPerson) Then
                        Dim chatRequest As IndividualPerson = received
                        ' A logout from a client that is not logged in, or a second login, is
                        ' ignored. A login with an empty name leaves Loggedin false but still
                        ' raises ChatInformation.
                        If chatRequest.login = False AndAlso Loggedin Then
                            RaiseEvent ChatInformation(Me, New IndividualPerson With {.person = Username, .login = False}) 'LOGOUT
                            Username = String.Empty
                        ElseIf chatRequest.login = Join Then
                            If Loggedin = False Then 'Make sure the client hasn't logged in already
                                Username = chatRequest.person
                                RaiseEvent ChatInformation(Me, chatRequest) 'LOGIN
                            End If
                        End If

                    Else

                        RaiseEvent Message(Me, received)

                    End If
                End While
            Catch ex As Threading.ThreadAbortException
                ' Dispose from another thread aborts this one, and this path raises no ErrorOut,
                ' so a deliberate close is not reported as a failure.
                WriteLine("Threading Exception, probably aborted.")
            Catch ex2 As SerializationException 'Possible spoofing?
                WriteLine("Serialization Error, that's not good.")
                WriteLine(ex2.ToString)
                ' ErrorOut is raised before Dispose, and Dispose here runs on the read thread
                ' itself, so VariableReset skips the abort.
                RaiseEvent ErrorOut(Me, ex2)
                Me.Dispose()
            Catch ex3 As System.IO.IOException
                WriteLine("IO Exception. Stream died.")
                RaiseEvent ErrorOut(Me, ex3)
                Me.Dispose()
            Catch otherex As Exception 'Blanket End, just in case
                WriteLine("General Exception")
                RaiseEvent ErrorOut(Me, otherex)
                Me.Dispose()
            End Try
        End Sub

#End Region

#Region "Sender Functions"

        ''' <summary>
        ''' Each message gets its own thread. This makes the order between separate messages
        ''' uncertain, while the stream lock keeps their bytes from interleaving.
        ''' </summary>
        Public Sub SendMessage(ByVal message As Object)
            Dim sender As New Threading.Thread(AddressOf SendMessageAsync)
            sender.Start(message)
        End Sub

        Private Sub SendMessageAsync(ByVal message As Object)
            Try
                ' TcpClient.GetStream returns the same stream object each time, so all sender
                ' threads share one lock.
                SyncLock m_Client.GetStream
                    Dim BinF As New BinaryFormatter
                    BinF.Serialize(m_Client.GetStream, message)
                End SyncLock
                ' Restarting after each successful write keeps the timer from firing while traffic
                ' is flowing.
                Timer.Stop()
                Timer.Start()
            Catch ex As SerializationException
                ' A failing send raises ErrorOut and disposes the client, and several queued sends
                ' can each do this. ErrorHandler copes with repeated calls.
                RaiseEvent ErrorOut(Me, ex)
                WriteLine(ex.ToString)
                Dispose()
            Catch ex2 As InvalidOperationException
                RaiseEvent ErrorOut(Me, ex2)
                Dispose()
            Catch ex1 As Exception
                RaiseEvent ErrorOut(Me, ex1)
                Dispose()
            End Try
        End Sub

#End Region

#Region "Closers and Disposers"

        Public Sub Dispose()
            VariableReset()
        End Sub

        Private Sub VariableReset()
            ' The timer is stopped before the socket closes, so no timed send starts against a
            ' closed stream from this point.
            Timer.Stop()
            Timer.Dispose()
            BinFormatter = Nothing

            Try
                ' Any exception from Abort is swallowed, and the read thread is never aborted from
                ' within itself.
                If readThread IsNot CurrentThread Then readThread.Abort()
            Catch
            End Try

            ' Close clients.
            m_Client.Close()
            ' Both the TcpClient and its underlying Socket are closed, so the blocked Deserialize
            ' on the read thread ends.
            m_Client.Client.Close()

            System.GC.Collect()
        End Sub

#End Region

#Region "Public Properties"

        Public Overrides Function ToString() As String
            Return IP
        End Function

        ''' <summary>
        ''' The address is cached after the first successful read. Once the socket is disposed the
        ''' endpoint cannot be read, and an uncached IP stays empty.
        ''' </summary>
        Public ReadOnly Property IP As String
            Get
                If PublicIP = String.Empty Then
                    Try
                        Dim temp = CType(m_Client.Client.RemoteEndPoint, System.Net.IPEndPoint)
                        If temp IsNot Nothing Then
                            PublicIP = temp.Address.ToString
                        End If
                    Catch ex As ObjectDisposedException
                        PublicIP = String.Empty
                    Catch ex2 As SocketException
                        PublicIP = String.Empty
                    End Try
                End If
                Return PublicIP
            End Get
        End Property

        Public ReadOnly Property Loggedin As Boolean
            Get
                Return Username <> String.Empty
            End Get
        End Property

#End Region

#Region "Handlers"

        ''' <summary>
        ''' Runs on a thread-pool thread and goes through the normal SendMessage path, so it also
        ''' restarts the timer when it succeeds.
        ''' </summary>
        Private Sub Timer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer.Elapsed
            SendMessage(New MessageStructure With {.Message = "5"})
        End Sub

#End Region

#Region "Equality"

        ''' <summary>
        ''' Determines whether the specified <see cref="T:System.Object" /> is equal to the current <see cref="T:System.Object" />.
        ''' </summary>
        ''' <param name="other">The <see cref="T:System.Object" /> to compare with the current <see cref="T:System.Object" />.</param>
        ''' <returns>
        ''' true if the specified <see cref="T:System.Object" /> is equal to the current <see cref="T:System.Object" />; otherwise, false.
        ''' </returns>
        ''' <exception cref="T:System.NullReferenceException">
        ''' The <paramref name="other" /> parameter is null.
        ''' </exception>
        Public Overloads Function Equals(ByVal other As Client) As Boolean Implements System.IEquatable(Of Client).Equals
            ' Two Client objects are equal when their IP strings match, whichever sockets they
            ' wrap.
            Return other.IP.Equals(IP)
        End Function

        ''' <summary>
        ''' Both operators call Equals on the left operand, so neither side may be Nothing. Null
        ''' checks elsewhere use Is instead.
        ''' </summary>
        Public Shared Operator =(ByVal one As Client, ByVal two As Client)
            Return one.Equals(two)
        End Operator


        Public Shared Operator <>(ByVal one As Client, ByVal two As Client)
            Return Not one.Equals(two)
        End Operator

#End Region

    End Class

#End Region

#End Region

End Class
