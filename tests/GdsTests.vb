Imports System.IO
Imports DLL

''' <summary>
''' The GDS over TCP 666, with the client program's BackendClass as the client.
''' </summary>
<Collection("Servers")>
Public Class GdsTests
    ''' <summary>
    ''' Every test in the "Servers" collection shares one running GDS and one connected
    ''' BackendClass. Tests that change shared state put it back: the listener, EnableUploads and
    ''' the reservation file.
    ''' </summary>
    Private ReadOnly Servers As ServerFixture

    Public Sub New(ByVal servers As ServerFixture)
        Me.Servers = servers
    End Sub

    <Fact>
    Public Sub StopEndsListeningAndStartListensAgain()
        ' Stop is expected to log the restart message. The sleep gives the socket time to close
        ' before the connect attempt must fail.
        Servers.Server.Stop()
        Servers.WaitForLog("Error! Restart the GDS!")
        Threading.Thread.Sleep(300)
        Assert.Throws(Of Net.Sockets.SocketException)(Function() New Net.Sockets.TcpClient("127.0.0.1", 666))
        Servers.Server.Start()
        ' Each extra client connects from its own loopback address, so it shows up in
        ' ReturnClients under that IP. No other test uses 127.0.0.7.
        Using Again As RawClient = Servers.Connect("127.0.0.7")
            Assert.Contains("127.0.0.7", Servers.Server.ReturnClients)
        End Using
    End Sub

    <Fact>
    Public Sub PingIsAnsweredWithFive()
        Dim Answered As New Threading.ManualResetEventSlim
        ' Message "0" is the ping and "5" the expected answer. The handler is removed at the end
        ' so that it does not see later tests' replies.
        Dim Handler = Sub(Sender As Object, Message As String) If Message = "5" Then Answered.Set()
        AddHandler Servers.Client.MessageFromServer, Handler
        Servers.Client.SendMessage(New MessageStructure With {.Message = "0"})
        Servers.WaitForLog("Ping check from 127.0.0.1")
        Assert.True(Answered.Wait(5000))
        RemoveHandler Servers.Client.MessageFromServer, Handler
    End Sub

    <Fact>
    Public Sub SearchFindsByNameAndTheFullListHoldsEveryEntry()
        ' "PIKA" is expected to find the entry stored as "pikachu", so the search ignores case and
        ' matches part of the name. A row reads lowercase name|ID|IP|species.
        Servers.Client.SendMessage(New SearchRequest With {.Search = True, .Name = "PIKA"})
        Dim Found = Servers.NextReply(Of Global.GDS.BackendClass.SearchResultObject)()
        Assert.True(Found.IsSearch)
        Assert.Equal({String.Format("pikachu|{0}|127.0.0.1|Pikachu", Servers.IDOf("Pikachu.pkm"))}, Found.Result)

        ' Search = False asks for the whole list. Only membership is checked, because the list may
        ' also hold uploads made by other tests.
        Servers.Client.SendMessage(New SearchRequest With {.Search = False})
        Dim All = Servers.NextReply(Of Global.GDS.BackendClass.SearchResultObject)()
        Assert.False(All.IsSearch)
        Assert.Contains(String.Format("mew|{0}|127.0.0.1|Mew", Servers.IDOf("Mew.pkm")), All.Result)
        Assert.Contains(String.Format("pikachu|{0}|127.0.0.1|Pikachu", Servers.IDOf("Pikachu.pkm")), All.Result)
    End Sub

    <Fact>
    Public Sub DetailsAndRawFileOfAnEntry()
        Dim ID As String = Servers.IDOf("Mew.pkm")
        ' UI asks for the details parsed from the file, DP for the stored file itself.
        Servers.Client.SendMessage(New RequestPokemonInformation With {.ID = ID, .KeyOption = RequestPokemonInformation.Options.UI})
        Dim Details = Servers.NextReply(Of Information)()
        Assert.Equal(ID, Details.InternalID)
        Assert.Equal("Mew", Details.Name)
        Assert.Equal(5, Details.Level)

        Servers.Client.SendMessage(New RequestPokemonInformation With {.ID = ID, .KeyOption = RequestPokemonInformation.Options.DP})
        Dim Raw = Servers.NextReply(Of PokemonData)()
        ' The bytes are expected to equal PkmFile.Mew exactly, and the name comes back lowercased.
        Assert.Equal(PkmFile.Mew, Raw.PokemonData)
        Assert.Equal("mew", Raw.PokemonName)
    End Sub

    <Fact>
    Public Sub ReservationIsKeptUnlessOverwritten()
        ' The reservation of a client is kept in UserRequests under its IP, with the reserved ID
        ' on the first line. Finally deletes the file, so the next run starts with no reservation.
        Dim Request As String = Path.Combine(Servers.Folder, "UserRequests", "127.0.0.1.txt")
        Try
            Servers.Client.SendMessage(New ReservePokemon With {.ID = Servers.IDOf("Mew.pkm")})
            Assert.Equal("0", Servers.NextReply(Of String)())
            ' A second reservation without Overwrite is answered "1" and leaves the file
            ' unchanged. With Overwrite the answer is "0" and the ID is replaced.
            Servers.Client.SendMessage(New ReservePokemon With {.ID = Servers.IDOf("Pikachu.pkm")})
            Assert.Equal("1", Servers.NextReply(Of String)())
            Assert.Equal(Servers.IDOf("Mew.pkm"), File.ReadAllLines(Request)(0))
            Servers.Client.SendMessage(New ReservePokemon With {.ID = Servers.IDOf("Pikachu.pkm"), .Overwrite = True})
            Assert.Equal("0", Servers.NextReply(Of String)())
            Assert.Equal(Servers.IDOf("Pikachu.pkm"), File.ReadAllLines(Request)(0))
        Finally
            File.Delete(Request)
        End Try
    End Sub

    <Fact>
    Public Sub UploadIsStoredOnceAndRefusedWhileUploadsAreOff()
        Dim Data As Byte() = PkmFile.Build(6, 77, {1, 1, 1, 1, 1, 1}, {53US, 0US, 0US, 0US}, "Zard", "Blue", 36)
        Dim Upload As New PokemonData With {.ID = "0123456789abcdef0123456789abcdef", .PokemonName = "Zard", .PokemonData = Data}
        ' The ID is one that no other entry uses, so the first upload is accepted with "2". The
        ' same upload sent again is refused with "3".
        Servers.Client.SendMessage(Upload)
        Assert.Equal("2", Servers.NextReply(Of String)())
        Servers.Client.SendMessage(New SearchRequest With {.Search = True, .Name = "zard"})
        Assert.Equal({String.Format("zard|{0}|127.0.0.1|Charizard", Upload.ID)}, Servers.NextReply(Of Global.GDS.BackendClass.SearchResultObject)().Result)
        Servers.Client.SendMessage(Upload)
        Assert.Equal("3", Servers.NextReply(Of String)())

        ' With uploads off even a new ID is refused with "3". Finally turns uploads back on for
        ' the other tests that share the server.
        Servers.Server.EnableUploads = False
        Try
            Servers.Client.SendMessage(New PokemonData With {.ID = "fedcba9876543210fedcba9876543210", .PokemonName = "Other", .PokemonData = Data})
            Assert.Equal("3", Servers.NextReply(Of String)())
        Finally
            Servers.Server.EnableUploads = True
        End Try
    End Sub

    <Fact>
    Public Sub AnOfficialFileUploadedAgainIsRefused()
        Dim Official As String = Path.Combine(Servers.Folder, "PokemonFiles", "Pikachu.pkm")
        ' The fixture's ID for the official file equals the MD5 the client computes, so this
        ' upload carries an ID that is already stored and is expected to be refused.
        Dim ClientID As String = Servers.Client.MD5CalcFile(Official)
        Assert.Equal(ClientID, Servers.IDOf("Pikachu.pkm"))
        Servers.Client.SendMessage(New PokemonData With {.ID = ClientID, .PokemonName = "Pikachu", .PokemonData = File.ReadAllBytes(Official)})
        Assert.Equal("3", Servers.NextReply(Of String)())
    End Sub

    <Fact>
    Public Sub AReportIsLogged()
        Servers.Client.SendMessage(New ReportPokemon With {.ID = "abc123"})
        ' A report only shows in the log, so the test waits for the line that holds the reporter's
        ' IP and the ID.
        Servers.WaitForLog("127.0.0.1 has reported the Pokemon with the ID: abc123")
    End Sub

    <Fact>
    Public Sub ChatJoinMessagesAndLeaveReachTheOthers()
        ' A RawClient speaks the message protocol directly, so this test sees what the server
        ' passes on to another chatter.
        Using Other As RawClient = Servers.Connect("127.0.0.2")
            Other.Send(New IndividualPerson With {.person = "other!1", .login = True})
            ' On joining, the newcomer is expected to receive a FullList that already holds its
            ' own name.
            Other.NextOf(Of FullList)(Function(List) List.userlist.Contains("other!1"))
            Servers.Client.SendMessage(New IndividualPerson With {.person = "tester!2", .login = True})
            Other.NextOf(Of IndividualPerson)(Function(Person) Person.person = "tester!2" AndAlso Person.login)
            Servers.Client.SendMessage(New ChatMessage With {.sender = "tester!2", .message = "hello"})
            Other.NextOf(Of ChatMessage)(Function(Message) Message.message = "hello")
            ' A logout reaches the others as the chat line "<name> has left the chatroom.". A
            ' connection that simply closes, as Leaver's does when its Using block ends, gives
            ' "has disconnected from the server!" instead.
            Servers.Client.SendMessage(New IndividualPerson With {.person = "tester!2", .login = False})
            Other.NextOf(Of ChatMessage)(Function(Message) Message.message = "tester!2 has left the chatroom.")
            Using Leaver As RawClient = Servers.Connect("127.0.0.5")
                Leaver.Send(New IndividualPerson With {.person = "leaver!1", .login = True})
                Leaver.NextOf(Of FullList)(Function(List) List.userlist.Contains("leaver!1"))
            End Using
            Other.NextOf(Of ChatMessage)(Function(Message) Message.message = "leaver!1 has disconnected from the server!")
        End Using
    End Sub

    <Fact>
    Public Sub AnObjectThatIsNoMessageEndsTheConnection()
        Using Stranger As RawClient = Servers.Connect("127.0.0.6")
            ' The GDS may close the connection before the whole object is written.
            Try
                ' Version is serializable but is not in the message assembly, where MessageBinder
                ' looks types up. The loop waits up to five seconds for the server to drop this
                ' client.
                Stranger.Send(New Version(1, 2))
            Catch ex As IOException
            End Try
            Dim Deadline As Date = Date.Now.AddSeconds(5)
            Do While Servers.Server.ReturnClients.Contains("127.0.0.6") AndAlso Date.Now < Deadline
                Threading.Thread.Sleep(20)
            Loop
            Assert.DoesNotContain("127.0.0.6", Servers.Server.ReturnClients)
        End Using
    End Sub

    <Fact>
    Public Sub KickDisconnectsAndLogoutEndsTheChatOfTheSelectedClient()
        ' The live handler, whose LogoutClient and KickClient act on a client chosen by IP.
        Dim Clients = Servers.Server.GetClientHandler
        Using Chatter As RawClient = Servers.Connect("127.0.0.3"), Watcher As RawClient = Servers.Connect("127.0.0.4")
            Watcher.Send(New IndividualPerson With {.person = "watcher!1", .login = True})
            Watcher.NextOf(Of FullList)()
            Chatter.Send(New IndividualPerson With {.person = "chatter!1", .login = True})
            Watcher.NextOf(Of IndividualPerson)(Function(Person) Person.person = "chatter!1" AndAlso Person.login)
            ' LogoutClient only ends the chat: the watcher sees chatter!1 leave, yet the
            ' connection stays open, as the rejoin below shows.
            Clients.LogoutClient("127.0.0.3")
            Watcher.NextOf(Of IndividualPerson)(Function(Person) Person.person = "chatter!1" AndAlso Not Person.login)
            ' The client does not know it was logged out: its own logout is ignored, not raised as a
            ' second leave, and it can log in again.
            Chatter.Send(New IndividualPerson With {.person = "chatter!1", .login = False})
            Chatter.Send(New IndividualPerson With {.person = "chatter!2", .login = True})
            Assert.Equal("chatter!2", Watcher.NextOf(Of IndividualPerson)().person)
            ' ReturnIPList shows a chatting client as "ip (name)", here under the new name.
            Assert.Contains("127.0.0.3 (chatter!2)", Clients.ReturnIPList)

            ' KickClient drops the connection, so the IP leaves the list while the other clients
            ' stay.
            Clients.KickClient("127.0.0.3")
            Assert.DoesNotContain("127.0.0.3", Clients.ReturnIPList)
            Assert.Contains("127.0.0.4 (watcher!1)", Clients.ReturnIPList)
        End Using
    End Sub

    <Fact>
    Public Sub DisposeClosesAChatterWithoutReportingItsLeaveOrAnError()
        ' A handler of its own, not the shared server's, so disposing it affects no other test.
        Dim Clients As New GlobalDistributionServer.ClientHandler
        Dim Joined As New Threading.ManualResetEventSlim
        Dim Reported As New Collections.Concurrent.ConcurrentQueue(Of String)
        AddHandler Clients.ClientChatJoin, Sub(IP, Name) Joined.Set()
        AddHandler Clients.ClientLeavesChat, Sub(IP) Reported.Enqueue("leave")
        AddHandler Clients.ClientError, Sub(IP, ErrorData) Reported.Enqueue("error")
        Dim Listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Listener.Start()
        Using Remote As New Net.Sockets.TcpClient("127.0.0.1", CType(Listener.LocalEndpoint, Net.IPEndPoint).Port)
            Clients.AcceptClient(Listener.AcceptTcpClient)
            ' Joining the chat puts the connection in a state where a leave or an error could be
            ' reported.
            Call New Runtime.Serialization.Formatters.Binary.BinaryFormatter().Serialize(Remote.GetStream, New IndividualPerson With {.person = "chatter!1", .login = True})
            Assert.True(Joined.Wait(5000))
            Clients.Dispose()
            ' Dispose must close the chatter without raising ClientLeavesChat or ClientError. The
            ' pause gives any late event time to arrive before the queue is checked to be empty.
            Threading.Thread.Sleep(1000)
            Assert.Empty(Reported)
        End Using
        Listener.Stop()
    End Sub
End Class
