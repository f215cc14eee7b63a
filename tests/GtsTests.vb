Imports System.IO
Imports System.Net.Sockets
Imports GlobalDistributionServer

''' <summary>
''' The GTS over port 80, with the test playing the DS: it sends each request with the pid and,
''' after the token, data encrypted with the GTS keystream.
''' </summary>
<Collection("Servers")>
Public Class GtsTests
    Implements IDisposable

    ''' <summary>
    ''' The fixture is shared by every class in the Servers collection, so its GDS and folders
    ''' outlive this class and anything a test changes there, such as a ban, must be undone before
    ''' the test ends.
    ''' </summary>
    Private ReadOnly Servers As ServerFixture
    Private ReadOnly Gts As GTS
    ''' <summary>
    ''' GTS log lines go into a thread-safe queue because LogEvent may be raised away from the
    ''' test's own thread.
    ''' </summary>
    Private ReadOnly GtsLog As New Concurrent.ConcurrentQueue(Of String)

    Public Sub New(ByVal servers As ServerFixture)
        Me.Servers = servers
        ' xUnit builds a new instance for every test, so each test gets its own GTS over the
        ' fixture's GDS, and counters such as SentPokemon start fresh.
        Gts = New GTS(servers.Server, New DNS_Main)
        AddHandler Gts.LogEvent, Sub(Text) GtsLog.Enqueue(Text)
    End Sub

    ''' <summary>
    ''' Latin-1 maps each byte 0-255 to one char and back, so a binary response body survives being
    ''' read as a string.
    ''' </summary>
    Private Shared ReadOnly Latin1 As Text.Encoding = Text.Encoding.GetEncoding("iso-8859-1")

    ''' <summary>
    ''' The DS's side of the data: a 4-byte key (big-endian, XOR &amp;H4A3B2C1D gives the seed),
    ''' then the pid and the body XORed with the keystream, as URL-safe base64.
    ''' </summary>
    Private Shared Function Encode(ByVal pid As Integer, ByVal body As Byte()) As String
        Dim Key As Byte() = {&H12, &H34, &H56, &H78}
        Dim Seed As Long = &H12345678L Xor &H4A3B2C1DL
        Dim Data As New List(Of Byte)(Key)
        ' The pid goes in as 4 little-endian bytes ahead of the body, all under one keystream,
        ' while the 4 key bytes stay in clear.
        For Each B As Byte In BitConverter.GetBytes(pid).Concat(body)
            ' The seed advances before each byte: seed × 0x45 + 0x1111, masked to 31 bits, and
            ' bits 16-23 of the new seed are XORed into the byte, so even the first pid byte uses
            ' an advanced seed.
            Seed = (Seed * &H45 + &H1111) And &H7FFFFFFFL
            Data.Add(CByte(B Xor ((Seed >> 16) And &HFF)))
        Next
        ' Swapping + and / for - and _ lets the data go in the query string without escaping; any
        ' = padding is left as is.
        Return Convert.ToBase64String(Data.ToArray).Replace("+", "-").Replace("/", "_")
    End Function

    Private Shared Function Ask(ByVal action As String, ByVal pid As Integer, Optional ByVal body As Byte() = Nothing) As Byte()
        Dim Query As String = "pid=" & pid
        ' Without a body only the pid is sent, which is how the first info call gets the
        ' 32-character token; any body, even an empty one, adds a fixed hash and the encoded data.
        If body IsNot Nothing Then Query &= "&hash=0123456789abcdef&data=" & Encode(pid, body)
        ' ReadToEnd below returns only once the server closes the connection, so each request uses
        ' its own socket.
        Using Tcp As New TcpClient("127.0.0.1", 80)
            Dim Request As Byte() = Latin1.GetBytes(String.Format("GET /pokemondpds/worldexchange/{0}.asp?{1} HTTP/1.1{2}Host: gamestats2.gs.nintendowifi.net{2}{2}", action, Query, vbCrLf))
            Tcp.GetStream.Write(Request, 0, Request.Length)
            Using Reader As New StreamReader(Tcp.GetStream, Latin1)
                Dim Answer As String = Reader.ReadToEnd
                Assert.StartsWith("HTTP/1.1 200 OK", Answer)
                ' The body starts 4 characters past the first blank line (CRLF CRLF); a banned
                ' request still passes the 200 check and gives an empty body.
                Return Latin1.GetBytes(Answer.Substring(Answer.IndexOf(vbCrLf & vbCrLf) + 4))
            End Using
        End Using
    End Function

    Private Shared Function Served(ByVal answer As Byte()) As Byte()
        ' A served Pokémon answer is 0x124 (292) bytes; only its first 0xEC (236), the encrypted
        ' .pkm, is decrypted and compared.
        Assert.Equal(&H124, answer.Length)
        Return HyperGTS.Pokemon.DecryptPokemon(answer.Take(&HEC).ToArray)
    End Function

    <Fact>
    Public Sub TokenInfoAndBansAnswerAndStopStartServesAgain()
        Gts.Start()
        Dim Token As String = Latin1.GetString(Ask("info", 7))
        Assert.Matches("^[A-Za-z0-9]{32}$", Token)
        Assert.Equal(New Byte() {1, 0}, Ask("info", 7, New Byte() {}))
        Assert.Equal(New Byte() {0, 0, 0, 0, 0, 0, 0, 0}, Ask("setProfile", 7, New Byte() {}))
        ' The ban is lifted in Finally so a failed assertion cannot leave loopback banned for the
        ' rest of the collection.
        Servers.Server.BanHandler.BanIP("127.0.0.1")
        Try
            Assert.Empty(Ask("info", 7, New Byte() {}))
        Finally
            Servers.Server.BanHandler.UnBanIP("127.0.0.1")
        End Try
        ' Stopping and starting again must leave the same GTS answering.
        Gts.Stop()
        Gts.Start()
        Assert.Equal(New Byte() {1, 0}, Ask("post_finish", 7, New Byte() {}))
    End Sub

    <Fact>
    Public Sub IndividualModeServesTheFileUnlessAReservationWinsAndDeleteCountsIt()
        Dim Official As String = Path.Combine(Servers.Folder, "PokemonFiles", "Pikachu.pkm")
        Gts.DistributionMode = GTS.ModeType.Invididual
        Gts.PokemonFile = Official
        Gts.Start()
        Assert.Equal(PkmFile.Pikachu, Served(Ask("result", 7, New Byte() {})))

        ' Reserving Mew for this address, with Overwrite, is answered "0" on the GDS client, after
        ' which both result and get serve Mew instead of the configured file.
        Servers.Client.SendMessage(New DLL.ReservePokemon With {.ID = Servers.IDOf("Mew.pkm"), .Overwrite = True})
        Assert.Equal("0", Servers.NextReply(Of String)())
        Assert.Equal(PkmFile.Mew, Served(Ask("result", 7, New Byte() {})))
        Assert.Equal(PkmFile.Mew, Served(Ask("get", 7, New Byte() {})))
        Ask("delete", 7, New Byte() {})
        Assert.Equal(1, Gts.SentPokemon)
        Assert.False(File.Exists(Path.Combine(Servers.Folder, "UserRequests", "127.0.0.1.txt")))
        Assert.Equal(PkmFile.Pikachu, Served(Ask("result", 7, New Byte() {})))
    End Sub

    <Fact>
    Public Sub FolderModeMovesToTheNextFileAfterEachDelete()
        Dim Folder As String = Path.Combine(Servers.Folder, "GtsFolder")
        Directory.CreateDirectory(Folder)
        ' b.pkm is written before a.pkm, yet a.pkm (Mew) is served first, so serving order is not
        ' writing order.
        File.WriteAllBytes(Path.Combine(Folder, "b.pkm"), PkmFile.Pikachu)
        File.WriteAllBytes(Path.Combine(Folder, "a.pkm"), PkmFile.Mew)
        Gts.DistributionMode = GTS.ModeType.Folder
        Gts.PokemonFolder = Folder
        Gts.Start()
        Assert.Equal(PkmFile.Mew, Served(Ask("result", 7, New Byte() {})))
        Ask("delete", 7, New Byte() {})
        Assert.Equal(PkmFile.Pikachu, Served(Ask("result", 7, New Byte() {})))
        Ask("delete", 7, New Byte() {})
        ' After the last file the folder wraps round to the first; SentPokemon counts only the two
        ' deletes so far.
        Assert.Equal(PkmFile.Mew, Served(Ask("result", 7, New Byte() {})))
        Assert.Equal(2, Gts.SentPokemon)
        Ask("delete", 7, New Byte() {})
        Gts.Stop()
        ' With b.pkm gone and the folder set again before Start, Mew, the only file left, is
        ' served.
        File.Delete(Path.Combine(Folder, "b.pkm"))
        Gts.PokemonFolder = Folder
        Gts.Start()
        Assert.Equal(PkmFile.Mew, Served(Ask("result", 7, New Byte() {})))
    End Sub

    <Fact>
    Public Sub ReceiveModeHasNothingToSendAndStoresAnUploadTheGdsFinds()
        Gts.DistributionMode = GTS.ModeType.Invididual
        Gts.PokemonFile = Path.Combine(Servers.Folder, "PokemonFiles", "Mew.pkm")
        Gts.Start()
        Assert.Equal(PkmFile.Mew, Served(Ask("result", 7, New Byte() {})))
        Gts.Stop()
        Gts.DistributionMode = GTS.ModeType.Receive
        Gts.Start()
        ' In Receive mode result gets {5, 0} rather than a Pokémon, even though a file was
        ' configured before.
        Assert.Equal(New Byte() {5, 0}, Ask("result", 7, New Byte() {}))
        ' Species 150 with nickname Psy; it is posted encrypted and padded with 56 zero bytes to
        ' the same 0x124 length a served answer has.
        Dim Upload As Byte() = PkmFile.Build(150, 99, {31, 31, 31, 31, 31, 31}, {94US, 0US, 0US, 0US}, "Psy", "Giovanni", 70)
        Assert.Equal(New Byte() {&HC, 0}, Ask("post", 7, HyperGTS.Pokemon.EncryptPokemon(Upload).Concat(New Byte(55) {}).ToArray))

        ' The GDS search for "mewtwo" must find the upload, listed as lowercase species_nickname,
        ' the ID CalculateID gives for the plain bytes, the uploader IP and the species name.
        Servers.Client.SendMessage(New DLL.SearchRequest With {.Search = True, .Name = "mewtwo"})
        Dim ID As String = New PokemonHandler(New SearchHandler).CalculateID(Upload)
        Assert.Equal({String.Format("mewtwo_psy|{0}|127.0.0.1|Mewtwo", ID)}, Servers.NextReply(Of Global.GDS.BackendClass.SearchResultObject)().Result)
    End Sub

    <Fact>
    Public Sub SearchLogsTheSpeciesAskedFor()
        Gts.Start()
        ' The search body begins with the species as a little-endian 16-bit number, here 25.
        Ask("search", 7, New Byte() {25, 0})
        Assert.Contains("Searched for: #25 Pikachu", GtsLog)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopping after every test frees port 80 for the next test's GTS.
        Gts.Stop()
    End Sub
End Class
