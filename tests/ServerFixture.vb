Imports System.Collections.Concurrent
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.Serialization.Formatters.Binary

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One GDS on TCP 666 for the server tests, over fresh data folders beside the server's assembly
''' whose PokemonFiles hold Pikachu and Mew (indexed by Generate Text Files), and one client
''' connected to it through the client program's BackendClass.
''' </summary>
Public Class ServerFixture
    Implements IDisposable

    Public ReadOnly Server As GlobalDistributionServer.GDS
    Public ReadOnly Client As New Global.GDS.BackendClass("127.0.0.1", 666)
    Public ReadOnly Replies As New BlockingCollection(Of Object)
    Public ReadOnly ServerLog As New BlockingCollection(Of String)
    ''' <summary>
    ''' The data folders live beside the server's assembly, and the tests read and write there too.
    ''' </summary>
    Public ReadOnly Folder As String = Path.GetDirectoryName(GetType(GlobalDistributionServer.GDS).Assembly.Location)

    Public Sub New()
        ' Each folder is deleted and made again, so data from an earlier run cannot reach these
        ' tests.
        For Each Name In {"PokemonFiles", "TextFiles", "UploadedFiles", "CustomTextFiles", "UserRequests"}
            If Directory.Exists(Path.Combine(Folder, Name)) Then Directory.Delete(Path.Combine(Folder, Name), True)
            Directory.CreateDirectory(Path.Combine(Folder, Name))
        Next
        File.WriteAllBytes(Path.Combine(Folder, "PokemonFiles", "Pikachu.pkm"), PkmFile.Pikachu)
        File.WriteAllBytes(Path.Combine(Folder, "PokemonFiles", "Mew.pkm"), PkmFile.Mew)
        ' The GDS is built only after the .pkm files exist, and CreateTextFiles indexes them
        ' before Start.
        Server = New GlobalDistributionServer.GDS
        AddHandler Server.GeneralLog, Sub(Message) ServerLog.Add(Message)
        Server.CreateTextFiles()
        Server.Start()

        ' Every reply the client raises, whether string, search result, information or data, lands
        ' in one queue; the message "5" is dropped from it.
        AddHandler Client.MessageFromServer, Sub(Sender, Message) If Message <> "5" Then Replies.Add(Message)
        AddHandler Client.SearchResults, Sub(Sender, Results) Replies.Add(Results)
        AddHandler Client.IncomingInformation, Sub(Sender, Information) Replies.Add(Information)
        AddHandler Client.DownloadingData, Sub(Sender, Data) Replies.Add(Data)
        Dim Connected As New Threading.ManualResetEventSlim
        AddHandler Client.ConnectionEstablished, Sub(Sender) Connected.Set()
        Client.Begin()
        ' Construction fails if the client is not connected within 10 seconds.
        Assert.True(Connected.Wait(10000))
    End Sub

    ''' <summary>
    ''' A second client, once the GDS has taken it in (a message sent before that is lost).
    ''' </summary>
    Public Function Connect(ByVal address As String) As RawClient
        Dim Connected As New RawClient(address)
        Dim Deadline As Date = Date.Now.AddSeconds(10)
        ' Polls every 20 ms until the GDS lists the address or 10 seconds pass; after a timeout
        ' the client is still returned.
        Do Until Server.ReturnClients.Contains(address) OrElse Date.Now > Deadline
            Threading.Thread.Sleep(20)
        Loop
        Return Connected
    End Function

    Public Function IDOf(ByVal official As String) As String
        Return New GlobalDistributionServer.PokemonHandler(New GlobalDistributionServer.SearchHandler).CalculateID(Path.Combine(Folder, "PokemonFiles", official))
    End Function

    Public Function NextReply(Of T)() As T
        Return NextOf(Of T)(Replies)
    End Function

    Public Sub WaitForLog(ByVal text As String)
        Dim Line As String = Nothing
        ' Log lines are consumed as they are checked, and each TryTake waits up to 10 seconds, so
        ' the whole wait can run longer while unrelated lines keep coming.
        Do While ServerLog.TryTake(Line, 10000)
            If Line.Contains(text) Then Exit Sub
        Loop
        Throw New TimeoutException("The GDS never logged " & text)
    End Sub

    ''' <summary>
    ''' Takes items until one is a T that passes wanted, if given; every skipped item is removed for
    ''' good.
    ''' </summary>
    Public Shared Function NextOf(Of T)(ByVal queue As BlockingCollection(Of Object), Optional ByVal wanted As Func(Of T, Boolean) = Nothing) As T
        Dim Item As Object = Nothing
        Dim Deadline As Date = Date.Now.AddSeconds(10)
        ' Each take waits only for what is left of one 10-second deadline, clamped to 0 so a late
        ' take returns at once.
        Do While queue.TryTake(Item, Math.Max(0, CInt((Deadline - Date.Now).TotalMilliseconds)))
            If TypeOf Item Is T AndAlso (wanted Is Nothing OrElse wanted(Item)) Then Return Item
        Loop
        Throw New TimeoutException("Nothing of type " & GetType(T).Name & " came.")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The client is disposed before the server.
        Client.Dispose()
        Server.Dispose()
    End Sub
End Class

''' <summary>
''' Every test class marked Collection("Servers") shares the one ServerFixture, built once and
''' disposed after them all.
''' </summary>
<CollectionDefinition("Servers")>
Public Class ServerCollection
    Implements ICollectionFixture(Of ServerFixture)
End Class

''' <summary>
''' A second GDS client from another loopback address (the GDS keeps one client per address),
''' speaking the same serialized messages.
''' </summary>
Public Class RawClient
    Implements IDisposable

    Private ReadOnly Tcp As TcpClient
    Public ReadOnly Received As New BlockingCollection(Of Object)

    Public Sub New(ByVal address As String)
        ' Binding the local end to the given address, with port 0 for any free port, makes the GDS
        ' see a distinct client such as 127.0.0.2.
        Tcp = New TcpClient(New IPEndPoint(IPAddress.Parse(address), 0))
        Tcp.Connect("127.0.0.1", 666)
        ' Deserializes messages into Received until the stream fails, as when Dispose closes it;
        ' the background flag keeps the thread from holding the process open.
        Dim Reader As New Threading.Thread(Sub()
                                               Try
                                                   Do
                                                       Received.Add(New BinaryFormatter().Deserialize(Tcp.GetStream))
                                                   Loop
                                               Catch ex As Exception
                                               End Try
                                           End Sub) With {.IsBackground = True}
        Reader.Start()
    End Sub

    Public Sub Send(ByVal message As Object)
        ' The lock keeps two concurrent Sends from interleaving their serialized bytes on the
        ' stream.
        SyncLock Tcp
            Dim Formatter As New BinaryFormatter
            Formatter.Serialize(Tcp.GetStream, message)
        End SyncLock
    End Sub

    Public Function NextOf(Of T)(Optional ByVal wanted As Func(Of T, Boolean) = Nothing) As T
        Return ServerFixture.NextOf(Of T)(Received, wanted)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing the socket also ends the reader thread through its caught exception.
        Tcp.Close()
    End Sub
End Class
