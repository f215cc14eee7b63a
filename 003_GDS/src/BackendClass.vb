Imports System.Net.Sockets
Imports System
Imports System.Security.Cryptography
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.Text
Imports System.Threading
Imports System.Timers
Imports DLL

''' <summary>
''' Wraps one TCP connection that exchanges binary-serialized objects with a server: Begin connects
''' asynchronously, a reader thread turns each incoming object into one of the typed events,
''' SendMessage writes objects back, and a timer sends a small message every minute while connected.
''' </summary>
Public Class BackendClass
    Private WithEvents TcpClient As New TcpClient
    ''' <summary>
    ''' Created once per instance, and a thread can only be started once, so each instance can
    ''' connect only one time; after a failure a new BackendClass is needed.
    ''' </summary>
    Private InfiniteReaderThread As New Threading.Thread(AddressOf InfiniteReader) With {.IsBackground = True}
    Public Property IP As String = My.Settings.RemoteIP
    Public Property Port As Integer = 666
    Public Property IsDisposed As Boolean = False
    ''' <summary>
    ''' 60000 ms means one message every 60 seconds; it starts only after a successful connection
    ''' and is stopped and disposed when the connection fails.
    ''' </summary>
    Private WithEvents Timer As New Timers.Timer With {.AutoReset = True, .Interval = 60000, .Enabled = False}
    Public Event MessageFromServer(ByVal sender As Object, ByVal message As String)
    Protected Overridable Sub OnMessageReceived(ByVal message As String)
        RaiseEvent MessageFromServer(Me, message)
    End Sub
    Public Event ConnectionEstablished(ByVal sender As Object)
    Public Event ConnectionFailed(ByVal sender As Object, ByVal ex As Exception)
    Public Event SearchResults(ByVal sender As Object, ByVal e As SearchResultObject)
    Public Event IncomingInformation(ByVal sender As Object, ByVal data As DLL.Information)
    Public Event DownloadingData(ByVal sender As Object, ByVal data As PokemonData)

    Protected Overridable Sub OnDownloadDataReceived(ByVal PD As PokemonData)
        RaiseEvent DownloadingData(Me, PD)
    End Sub


    Protected Overridable Sub OnConnectionEstablished()
        'Ok, so as you can see, we are starting our thread that will loop forever in the background (not allowing the program to exit) and we are starting our timer.
        '... then the rest of the code in this event is fire to our subs that are listening.
        InfiniteReaderThread.Start()
        Timer.Start()
        RaiseEvent ConnectionEstablished(Me)
    End Sub
    Protected Overridable Sub OnConnectionFailed(ByVal ex As Exception)
        'this is only required to happen once.
        If IsDisposed = False Then
            ' IsDisposed is set by the Dispose call below, so later failures from the reader, a
            ' send or the timer return here without raising ConnectionFailed again.
            Timer.Stop()
            RaiseEvent ConnectionFailed(Me, ex)
            Dispose()
        End If

    End Sub

    Public Structure SearchResultObject
        Public IsSearch As Boolean
        Public Result As List(Of String)
    End Structure
    Protected Overridable Sub OnSearchResultsReceived(search As Boolean, results As List(Of String))
        RaiseEvent SearchResults(Me, New SearchResultObject() With {.IsSearch = search, .Result = results})

    End Sub
    Protected Overridable Sub OnPokemonInfoReceived(ByVal info As DLL.Information)
        RaiseEvent IncomingInformation(Me, info)
    End Sub
    ''' <summary>
    ''' Runs as the BeginConnect callback on a pool thread, so ConnectionEstablished and
    ''' ConnectionFailed may be raised off the caller's thread; the outcome is read from Connected.
    ''' </summary>
    Protected Overridable Sub OnConnectionAttempt(ByVal IA As IAsyncResult)
        Select Case TcpClient.Connected
            Case False
                OnConnectionFailed(New Exception("The server is offline or unavailable!"))
            Case True
                OnConnectionEstablished()
        End Select


    End Sub

    Public Sub New(ByVal IP As String, ByVal Port As Integer)
        Me.IP = IP
        Me.Port = Port
        ' Buffer sizes are set only by this constructor; the parameterless one keeps the socket
        ' defaults along with the IP from settings and the default port.
        TcpClient.SendBufferSize = 1400
        TcpClient.ReceiveBufferSize = 1400

    End Sub
    Public Sub New()

    End Sub

    Public Sub Begin()

        ' Port is an Integer, so comparing it with Nothing means comparing it with 0; a zero port
        ' leaves the client unconnected and raises no event at all.
        If IP <> String.Empty AndAlso Port <> Nothing Then
            TcpClient.BeginConnect(IP, Port, AddressOf OnConnectionAttempt, Nothing)
        End If
    End Sub

    'Infinite reader was not made to be called by a user, it is simply used to handle incoming data
    Private Sub InfiniteReader()

        Try
            Dim formatted As Object
            Dim binaryFormater As BinaryFormatter

            ' The loop only ends by an exception, for example when Dispose closes the client or
            ' the stream ends, and that path reports the connection as failed.
            Do
                'declare a new binary formater instance to convert objects from their streamed/serialized state
                binaryFormater = New BinaryFormatter With {.Binder = New MessageBinder}
                'deserialize the object
                formatted = binaryFormater.Deserialize(TcpClient.GetStream)
                'Async to handle the object class's specific handler :)
                'This is why the message argument was not used here because technically any message type can be passed through
                Dim handler = New Threading.Thread(AddressOf GeneralHandling) With {.IsBackground = True}
                ' Each object gets its own thread, so handlers can run at the same time, events
                ' may be raised in a different order than the objects arrived, and none of them
                ' run on the UI thread.
                handler.Start(formatted)

            Loop
        Catch ex As Exception

            OnConnectionFailed(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Types are matched exactly with Is, so a subclass of a listed type matches none of the
    ''' checks, and an object of any unlisted type is dropped without an event; each object matches
    ''' at most one branch.
    ''' </summary>
    Private Sub GeneralHandling(ByVal obj As Object)
        'handle the object pass-through
        If obj.GetType Is GetType(MessageStructure) Then

            Dim message As MessageStructure = CType(obj, MessageStructure)

            OnMessageReceived(message.Message)
        End If
        If obj.GetType Is GetType(DLL.SearchResults) Then
            Dim results As DLL.SearchResults = CType(obj, DLL.SearchResults)
            Debug.WriteLine(results.Results)
            OnSearchResultsReceived(results.Search, results.Results)
        End If
        If obj.GetType Is GetType(DLL.Information) Then
            OnPokemonInfoReceived(CType(obj, DLL.Information))
        End If

        If obj.GetType Is GetType(DLL.ChatMessage) Then
            OnChatMessageReceived(CType(obj, DLL.ChatMessage))
        End If

        If obj.GetType Is GetType(IndividualPerson) Then
            OnChatIndividualDataReceived(CType(obj, IndividualPerson))
        End If
        If obj.GetType Is GetType(FullList) Then
            OnChatFullListReceived(CType(obj, FullList))

        End If
        If obj.GetType Is GetType(PokemonData) Then
            OnDownloadDataReceived(CType(obj, PokemonData))

        End If


    End Sub
    Public Event ChatMessage(ByVal sender As Object, ByVal e As DLL.ChatMessage)
    Public Event ChatIndividual(ByVal sender As Object, ByVal e As IndividualPerson)
    Public Event ChatFullList(ByVal sender As Object, ByVal e As FullList)

    Protected Overridable Sub OnChatMessageReceived(ByVal e As DLL.ChatMessage)
        RaiseEvent ChatMessage(Me, e)
    End Sub
    Protected Overridable Sub OnChatIndividualDataReceived(ByVal e As IndividualPerson)
        RaiseEvent ChatIndividual(Me, e)
    End Sub
    Protected Overridable Sub OnChatFullListReceived(ByVal e As FullList)
        RaiseEvent ChatFullList(Me, e)
    End Sub
    Public Sub SendMessage(ByVal obj As Object)
        Try
            ' Locking on the client's stream keeps the timer thread and other callers from
            ' interleaving the bytes of two serialized objects; GetStream throws if the client is
            ' not connected, which ends in OnConnectionFailed.
            SyncLock TcpClient.GetStream
                Dim binaryFormatter = New BinaryFormatter
                binaryFormatter.Serialize(TcpClient.GetStream, obj)
            End SyncLock
        Catch ex As Exception
            OnConnectionFailed(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Opens the file read-only, hashes its full contents and returns 32 lowercase hex characters;
    ''' a missing file makes FileStream throw, and that is not caught here.
    ''' </summary>
    Public Function MD5CalcFile(ByVal filepath As String) As String
        Using reader As New System.IO.FileStream(filepath, IO.FileMode.Open, IO.FileAccess.Read)
            Using md5 As New System.Security.Cryptography.MD5CryptoServiceProvider
                Dim hash() As Byte = md5.ComputeHash(reader)
                Return ByteArrayToString(hash)
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Turns a hash/bytearray into a string
    ''' </summary>
    ''' <param name="arrInput">bytes to be converted</param>
    ''' <returns>string</returns>
    Private Function ByteArrayToString(ByVal arrInput() As Byte) As String
        Dim sb As New StringBuilder(arrInput.Length * 2)
        For i As Integer = 0 To arrInput.Length - 1
            ' X2 pads each byte to two uppercase hex digits, e.g. 10 becomes 0A and 255 becomes
            ' FF, which ToLower then turns into 0a and ff.
            sb.Append(arrInput(i).ToString("X2"))
        Next
        Return sb.ToString().ToLower
    End Function

    Public Sub Dispose()
        ' The flag makes repeated calls do nothing, which OnConnectionFailed relies on so that the
        ' event and cleanup happen only once.
        If IsDisposed = True Then Exit Sub
        IsDisposed = True
        Try
            ' The reader thread is not aborted when it is the caller, as happens when its own
            ' failure leads here; the empty Catch also absorbs the exception Abort raises on a
            ' thread that was never started.
            If InfiniteReaderThread IsNot Thread.CurrentThread Then InfiniteReaderThread.Abort()
        Catch
        End Try

        ' Closing the client makes a pending Deserialize on the reader thread throw, which ends
        ' its loop.
        TcpClient.Close()
        Timer.Dispose()

    End Sub
    Private Sub Timer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer.Elapsed
        ' A failure of this periodic send goes through the catch in SendMessage to
        ' OnConnectionFailed, like any other send.
        Dim obj As New MessageStructure With {.Message = "0"}
        SendMessage(obj)
    End Sub
End Class
