Imports System.Net.Sockets
Imports System.Net
Imports System.IO
Imports System

Imports System.Threading

Imports PokeHack

Public Class GTS

    ''' <summary>
    ''' Pairs the socket with the parsed request so GetReq can return both in one value.
    ''' </summary>
    Private Structure ReqStruct
        Dim sock As Socket
        Dim req As Request
    End Structure

    ' Public Properties
    Public Property DistributionMode As ModeType = ModeType.Receive

    ' Private Fields
    Private _individual As String = String.Empty
    Private _pokemonfolder As String = String.Empty
    ''' <summary>
    ''' Sorted .pkm paths from PokemonFolder. Folder mode walks them in order through
    ''' _currentPokemon, and RandomFolder picks one at random.
    ''' </summary>
    Private _pkmfolderlist As New List(Of String)
    ''' <summary>
    ''' Index into _pkmfolderlist of the file Folder mode serves next. PostSendChanger advances it
    ''' and wraps to 0, and the PokemonFolder setter resets it when a rescan leaves it out of range.
    ''' </summary>
    Private _currentPokemon As Integer = 0
    ''' <summary>
    ''' Running count of sends, reported through PokemonCount. It is incremented with Interlocked
    ''' because each client runs on its own thread.
    ''' </summary>
    Private _pokemonSent As Integer = 0
    ''' <summary>
    ''' Passed to Listen as the backlog in Start.
    ''' </summary>
    Private _maxConnections As Integer = 50

    Private _gds As GDS
    Private _dns As DNS_Main

    ''' <summary>
    ''' Reservation store rooted at the executable's folder. asyncReq asks it whether a client IP
    ''' has a reserved file, stores uploads through it and deletes a reservation after a send.
    ''' </summary>
    Private ReadOnly _hi As New HyperInteract(AssemblyPath)
    ''' <summary>
    ''' Listening socket. Stop closes it and builds a fresh one so that Start can run again.
    ''' </summary>
    Private _gtsserver As New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
    ''' <summary>
    ''' Sockets of clients being served. Every change is made under a lock on the list, because
    ''' client threads add and remove entries while Stop closes them from another thread.
    ''' </summary>
    Private _clientlist As New List(Of Socket)

    ''' <summary>
    ''' Background thread that keeps one accept pending at a time.
    ''' </summary>
    Private _loopthread As New Threading.Thread(AddressOf ListenLoop)
    ''' <summary>
    ''' Start subscribes SocketHandler to this object and Stop disposes it. Each accept itself runs
    ''' on a new SocketAsyncEventArgs made in AcceptAction.
    ''' </summary>
    Private _saea As New SocketAsyncEventArgs
    ''' <summary>
    ''' Gate between ListenLoop and SocketHandler. It is cleared before an accept is queued and set
    ''' again when that accept completes, so at most one accept is outstanding.
    ''' </summary>
    Private _readyToAccept As Boolean = True

    ''' <summary>
    ''' File chosen for the current client, shared by all client threads. It is set by the "result"
    ''' and "delete" handlers, CheckForReservation, Randomizer and PostSendChanger, and read by
    ''' "get" and "delete".
    ''' </summary>
    Private currentDataFileName As String = ""

    ''' <summary>
    ''' Sets how a "result" request picks its file: one fixed file, the folder in order, a random
    ''' folder file, or no file with uploads stored.
    ''' </summary>
    Public Enum ModeType
        Invididual = 1
        Folder = 2
        RandomFolder = 3
        Receive = 4
    End Enum

    ' Properties
    Public ReadOnly Property MaximumConnections() As Integer
        Get
            Return Me._maxConnections
        End Get
    End Property
    ''' <summary>
    ''' Counts the sockets still inside ThreadPoolHandler.
    ''' </summary>
    Public ReadOnly Property CurrentConnections() As Integer
        Get
            Return Me._clientlist.Count
        End Get
    End Property
    Public ReadOnly Property ExternalIP() As String
        Get
            Return _dns.GetExternalIP()
        End Get
    End Property
    Public ReadOnly Property AssemblyPath() As String
        Get
            ' Folder of the running executable, which is where HyperInteract is rooted.
            Return Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location)
        End Get
    End Property
    Public ReadOnly Property SentPokemon() As Integer
        Get
            Return _pokemonSent
        End Get
    End Property
    Public Property PokemonFolder() As String
        Get
            Return Me._pokemonfolder
        End Get
        Set(ByVal value As String)
            ' A path that is not an existing directory is ignored, so the previous list and folder
            ' stay as they were.
            If Directory.Exists(value) Then
                Me._pkmfolderlist.Clear()
                Me._pkmfolderlist.AddRange(Directory.GetFiles(value, "*.pkm"))
                Me._pkmfolderlist.Sort()
                ' Keeps the index valid after a rescan. With 5 files and an index of 7 it resets
                ' to 0, and an empty folder also resets it to 0.
                If Me._currentPokemon >= Me._pkmfolderlist.Count Then Me._currentPokemon = 0
                Me._pokemonfolder = value
            End If
        End Set
    End Property
    Public Property PokemonFile() As String
        Get
            Return Me._individual
        End Get
        Set(ByVal value As String)
            ' A path to a missing file is ignored, so PokemonFile keeps its last existing value.
            If File.Exists(value) Then
                Me._individual = value
            End If
        End Set
    End Property
    Public ReadOnly Property Version() As Version
        Get
            Return New Version(1, 4, 120, 1)
        End Get
    End Property

    ' Events
    Public Event LogEvent(ByVal text As String)
    ''' <summary>
    ''' Raised after each recorded send, carrying the running total.
    ''' </summary>
    Public Event PokemonCount(ByVal number As Integer)

    ' Constructor
    Public Sub New(ByRef GdsServer As GDS, ByRef DnsServer As DNS_Main, Optional ByVal MaxConnections As Integer = 50)
        ' ReuseAddress lets port 80 be bound again soon after Stop closes the previous listener.
        Me._gtsserver.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, 1)
        _maxConnections = MaxConnections
        _gds = GdsServer
        _dns = DnsServer
    End Sub

    ' Public and Private Methods
    Public Sub Start()
        Try
            AddHandler _saea.Completed, AddressOf SocketHandler

            Log("Setting up the GTS Server")
            ' Binds port 80 on every IPv4 interface. A failed bind, for example when the port is
            ' taken, lands in the SocketException catch and is logged.
            _gtsserver.Bind(New IPEndPoint(IPAddress.Any, 80))
            Log("GTS initialization on Port 80 complete.")

            _gtsserver.Listen(MaximumConnections)
            ' Marked as background so the accept loop does not keep the process alive.
            _loopthread.IsBackground = True
            _loopthread.Start()
        Catch ex As SocketException
            Log("There was a problem starting the server:")
            Log(ex.ToString)
        Catch ex As Exception
            Log("There was a general error with the server:")
            Log(ex.ToString)
        End Try

    End Sub

    Public Sub [Stop]()
        ' We are going to use this for the stop button
        ' For the sockets we close them, for the threads,
        ' we'll kill them with dark hate dripping into our ..
        SyncLock _clientlist
            ' A client thread blocked on a closed socket gets an error. Its Finally then waits for
            ' this lock before removing the socket, so the loop's collection is not changed under
            ' it.
            For Each sock As Socket In _clientlist
                sock.Close()
            Next
        End SyncLock
        ' Abort errors are swallowed so shutdown goes on to close the listener.
        Try
            _loopthread.Abort()
        Catch ex As Exception
        End Try
        _saea.Dispose()
        _gtsserver.Close()
        ' A closed socket and an ended thread cannot start again, so the next Start gets new ones.
        _gtsserver = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        _gtsserver.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, 1)
        _loopthread = New Threading.Thread(AddressOf ListenLoop)
        _saea = New SocketAsyncEventArgs
    End Sub

    Private Sub ListenLoop()
        ' Polls every 30 ms. A new accept is queued only after SocketHandler has reopened the
        ' gate.
        While True
            If _readyToAccept Then
                _readyToAccept = False
                AcceptAction()
            End If
            Thread.Sleep(30)
        End While
    End Sub
    Private Sub AcceptAction()
        _saea.AcceptSocket = Nothing
        Dim nsaea As New SocketAsyncEventArgs()
        AddHandler nsaea.Completed, AddressOf SocketHandler
        ' AcceptAsync returns False when it completed synchronously. In that case Completed is not
        ' raised, so the handler must be called directly here.
        If Not _gtsserver.AcceptAsync(nsaea) Then SocketHandler(Nothing, nsaea)
    End Sub
    Private Sub SocketHandler(ByVal sender As Object, ByVal client As SocketAsyncEventArgs)
        ' Each args object serves a single accept, so its handler is detached before the object is
        ' disposed.
        RemoveHandler client.Completed, AddressOf SocketHandler
        ' Reopens the gate before the error check, so a failed accept still lets ListenLoop queue
        ' the next one.
        _readyToAccept = True
        If Not client.SocketError = SocketError.Success Then Exit Sub
        Dim newSocket As Socket = client.AcceptSocket
        client.Dispose()
        ' One thread per client. It owns newSocket and closes it when the request is done.
        Dim clientThread As New Thread(AddressOf Me.ThreadPoolHandler)
        clientThread.IsBackground = True

        clientThread.Start(newSocket)
    End Sub
    ''' <summary>
    ''' Keeps the socket in _clientlist for the span of one request and then closes it, so each
    ''' connection carries a single request and reply. Exceptions from asyncReq are logged rather
    ''' than rethrown.
    ''' </summary>
    Private Sub ThreadPoolHandler(ByVal sock As Socket)
        Try
            SyncLock _clientlist
                _clientlist.Add(sock)
            End SyncLock

            asyncReq(sock)
        Catch ex As Exception
            Log(ex.ToString)
        Finally
            SyncLock _clientlist
                If _clientlist.Contains(sock) Then _clientlist.Remove(sock)
            End SyncLock
            sock.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Builds a 292-byte (&amp;H124) block. The first 236 bytes come from EncryptPokemon, and the
    ''' last 56 are a header read from the plain file. A missing file gives an empty array, and a
    ''' file over 236 bytes gives an empty array plus a log line.
    ''' </summary>
    Private Function GetBin(ByVal currentDataFileName As String) As Byte()
        Dim pokemon As Byte()
        Dim bin As Byte()
        Dim header As Byte()
        Dim [cbyte] As Byte
        Dim dbyte As Byte

        pokemon = New Byte() {}

        If File.Exists(currentDataFileName) Then

            bin = File.ReadAllBytes(currentDataFileName)
            ' Encryption runs on a copy, so bin keeps the plain bytes that the header fields are
            ' read from.
            pokemon = HyperGTS.Pokemon.EncryptPokemon(bin.Clone)

            ' A short file is zero-padded to 236 bytes so the reads at offsets up to 140 stay in
            ' range. For example, a 220-byte file gains 16 zero bytes.
            If bin.Length < 236 Then
                Array.Resize(bin, 236)
            ElseIf bin.Length > 236 Then
                Log("Error : incorrect file size !")
                Return New Byte() {}
            End If


            ' A 56-byte header (indices 0 to 55) that ends up at offset 236 of the result.
            header = New Byte(55) {}
            Array.Copy(bin, 8, header, 0, 2)
            ' Chooses 3 when bit value 4 or 2 of byte 64 is set, and 1 otherwise. A byte of 6
            ' gives 3, a byte of 2 gives 2+1=3, and a byte of 1 gives 0+1=1.
            header(2) = If(bin(64) And 4, &H3, (bin(64) And 2) + 1)
            header(3) = bin(140)


            ' The fixed eight bytes 1,0,3,0,0,0,0,0 go to header positions 4 to 11.
            [cbyte] = &H0
            dbyte = &H1
            Dim controlarr As New List(Of Byte)
            controlarr.Add(dbyte)
            controlarr.Add([cbyte])
            dbyte = &H3
            controlarr.Add(dbyte)
            controlarr.Add([cbyte])
            controlarr.Add([cbyte])
            controlarr.Add([cbyte])
            controlarr.Add([cbyte])
            controlarr.Add([cbyte])

            Array.Copy(controlarr.ToArray, 0, header, 4, 8)
            ' Copies 16 bytes from file offset &H68 into header 32 to 47, and 2 bytes from &HC
            ' into header 48 to 49. All other header bytes stay zero.
            Array.Copy(bin, &H68, header, 32, &H10)
            Array.Copy(bin, &HC, header, 48, 2)


            ' Cuts or pads the encrypted data to 292 bytes, so the header written at &HEC (236)
            ' fills exactly the last 56.
            Array.Resize(pokemon, &H124)
            Array.Copy(header, 0, pokemon, &HEC, &H38)
        End If

        Return pokemon

    End Function
    ''' <summary>
    ''' Handles .pkm (plain, encrypted here) or .bin (encrypted, decrypted here to read the header).
    ''' The plain copy is cut or padded to &amp;HEC bytes before the same header fields as GetBin
    ''' are read. With any other extension bin stays Nothing, Array.Resize makes a zero array, and
    ''' only the fixed control bytes end up nonzero.
    ''' </summary>
    Private Shared Function File2PKMBytes(ByVal filename As String) As Byte()
        Dim bin As Byte() = Nothing
        Dim pokemon As Byte()
        Select Case Path.GetExtension(filename).ToLower
            Case ".pkm"
                bin = File.ReadAllBytes(filename)
                pokemon = HyperGTS.Pokemon.EncryptPokemon(bin.Clone)
            Case ".bin"
                pokemon = File.ReadAllBytes(filename)
                bin = HyperGTS.Pokemon.DecryptPokemon(pokemon.Clone)
        End Select

        Array.Resize(bin, &HEC)
        'only take the essentials and name and trainer name

        Dim header As Byte() = New Byte(55) {}
        Array.Copy(bin, 8, header, 0, 2)
        header(2) = If(bin(64) And 4, &H3, (bin(64) And 2) + 1)
        header(3) = bin(140)

        Dim [cbyte] As Byte = &H0
        Dim dbyte As Byte = &H1
        Dim controlarr As New List(Of Byte)
        controlarr.Add(dbyte)
        controlarr.Add([cbyte])
        dbyte = &H3
        controlarr.Add(dbyte)
        controlarr.Add([cbyte])
        controlarr.Add([cbyte])
        controlarr.Add([cbyte])
        controlarr.Add([cbyte])
        controlarr.Add([cbyte])

        Array.Copy(controlarr.ToArray, 0, header, 4, 8)
        Array.Copy(bin, &H68, header, 32, &H10)
        Array.Copy(bin, &HC, header, 48, 2)

        ' A newly allocated array, so its first 236 bytes are zero and only the header at &HEC
        ' holds data.
        pokemon = New Byte(291) {}
        Array.Copy(header, 0, pokemon, &HEC, &H38)

        Return pokemon
    End Function
    ''' <summary>
    ''' Makes a single Receive call, so only the bytes that have arrived by then are parsed.
    ''' ISO-8859-1 maps each byte to one character, so binary content passes through the string
    ''' unchanged.
    ''' </summary>
    Private Shared Function GetReq(ByRef sock As Socket) As ReqStruct
        Dim recv(sock.ReceiveBufferSize - 1) As Byte
        Dim size As Integer
        Dim str As String

        size = sock.Receive(recv, sock.ReceiveBufferSize, SocketFlags.None)

        Array.Resize(recv, size)
        str = Text.Encoding.GetEncoding("iso-8859-1").GetString(recv)

        Return New ReqStruct With {.req = New Request(str), .sock = sock}
    End Function
    ''' <summary>
    ''' Wraps any non-Response value in a new Response. It encodes the text byte for byte as
    ''' ISO-8859-1, so the raw reply bytes built in asyncReq are sent as they were, and returns the
    ''' number of bytes sent.
    ''' </summary>
    Private Shared Function SendResp(ByRef sock As Socket, ByVal data As Object) As Integer
        Dim resp As Response

        If TypeOf data Is Response Then
            resp = DirectCast(data, Response)
        Else
            resp = New Response(data.ToString())
        End If

        Return sock.Send(Text.Encoding.GetEncoding("iso-8859-1").GetBytes(resp.ToString))
    End Function
    ''' <summary>
    ''' Sends the request to a fixed remote host on port 80 and parses at most 8192 bytes of the
    ''' first chunk of its reply.
    ''' </summary>
    Private Shared Function RespFromServ(ByVal req As Request) As Response
        Dim sock As New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)

        sock.Connect("207.38.11.146", 80)

        sock.Send(Text.Encoding.GetEncoding("iso-8859-1").GetBytes(req.ToString))

        Dim recv(&H1FFF) As Byte
        Dim size As Integer = sock.Receive(recv, &H2000, SocketFlags.None)
        Array.Resize(recv, size)
        Dim str As String = Text.Encoding.GetEncoding("iso-8859-1").GetString(recv)

        Return New Response(str)
    End Function
    ''' <summary>
    ''' Draws len characters from the 62 letters and digits. A len of 0 gives an empty string.
    ''' </summary>
    Private Shared Function RandStr(ByVal len As Integer) As String
        Dim myString As String = ""
        Dim C As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789"
        Dim RanNumGen As New Random()
        For i = 1 To len
            myString = myString + C(RanNumGen.Next(0, C.Length))
        Next
        Return myString
    End Function


    ''' <summary>
    ''' Reads the first four bytes as a big-endian key, reversing them on little-endian hosts before
    ''' BitConverter reads them. The key XOR &amp;H4A3B2C1D seeds GTS_PRNG for the remaining bytes.
    ''' Bytes 00 00 00 01 give key 1 and seed &amp;H4A3B2C1C, the output is four bytes shorter, and
    ''' fewer than four input bytes make GetRange throw.
    ''' </summary>
    Private Function Decrypt_data(ByVal data As Byte()) As Byte()
        Dim seed_tab As List(Of Byte) = ArrayToList(data).GetRange(0, 4)
        If BitConverter.IsLittleEndian Then seed_tab.Reverse()
        Dim data_2 As Byte() = ArrayToList(data).GetRange(4, data.Length - 4).ToArray()

        Dim EncryptionKey As UInt32 = BitConverter.ToUInt32(seed_tab.ToArray(), 0)
        Dim seed As UInt32 = CUInt(EncryptionKey Xor &H4A3B2C1D)

        Return Stream_decipher(data_2, New HyperGTS.GTS_PRNG(seed)).ToArray()
    End Function
    Private Function Stream_decipher(ByVal data As Byte(), ByVal keystream As HyperGTS.GTS_PRNG) As List(Of Byte)
        Dim res As New List(Of Byte)
        For Each b As Byte In data
            ' Each byte is XORed with the next keystream value, and only the low eight bits are
            ' kept.
            res.Add(CByte((b Xor keystream.NextNum()) And &HFF))
        Next
        Return res
    End Function
    Private Function ArrayToList(ByVal data As Byte()) As List(Of Byte)
        Return New List(Of Byte)(data)
    End Function


    ''' <summary>
    ''' Returns a path only in RandomFolder mode with a non-empty list. Every other case returns an
    ''' empty string.
    ''' </summary>
    Private Function GetRandomPokemon() As String
        Dim _random As New Random

        Select Case DistributionMode
            Case ModeType.RandomFolder : If _pkmfolderlist.Count > 0 Then Return _pkmfolderlist(_random.Next(0, _pkmfolderlist.Count))
        End Select

        Return String.Empty
    End Function
    ''' <summary>
    ''' Handles one request per connection. A request with exactly one query variable gets a
    ''' 32-character random string. Otherwise the Base64 "data" variable is decrypted and req.action
    ''' picks the reply bytes in x. Actions that leave x empty reply with an empty body.
    ''' </summary>
    Private Sub asyncReq(ByVal sk As Socket)

        Dim ret As String = Nothing
        Dim x As Byte() = New Byte() {}
        Dim full_data As Byte() = New Byte(511) {}
        ' Takes the address part of "address:port". The listener is IPv4, so the first piece is
        ' the whole address.
        Dim ipaddr As String = sk.RemoteEndPoint.ToString.Split(":")(0)
        Dim pid As String
        Dim req As Request
        Dim sock As Socket
        Dim args As New ReqStruct

        Try
            args = GetReq(sk)
        Catch ex As Exception
            ' Nothing is sent in this case, and ThreadPoolHandler still closes the socket.
            Log("Got wrong request, probably not from a DS. Error was : " & ex.Message)
            Exit Sub
        End Try

        sock = args.sock
        req = args.req
        pid = req.getvars("pid")

        If req.getvars.Count = 1 Then
            ret = RandStr(32)
        Else
            Dim b64data As String = req.getvars("data")
            ' Maps the URL-safe characters back for Convert.FromBase64String, so "ab-_" becomes
            ' "ab+/".
            Dim unurl64data As String = b64data.Replace("-", "+").Replace("_", "/")
            Dim data As Byte() = Convert.FromBase64String(unurl64data)

            full_data = Decrypt_data(data)
            ' Decrypt_data has already removed the 4-byte key, and this drops four more bytes.
            ' Data shorter than 8 bytes throws, which ThreadPoolHandler logs without sending a
            ' reply.
            full_data = ArrayToList(full_data).GetRange(4, full_data.Length - 4).ToArray()

            Select Case req.action
                Case "info"
                    ' A banned IP leaves x empty, so it gets an empty reply.
                    If Not _gds.BanHandler.IsIPBanned(ipaddr) Then
                        Log(ipaddr + " has entered the GTS.")
                        x = New Byte() {1, 0}
                    Else : Log(ipaddr + " is on the ban list!")
                    End If

                Case "setProfile"
                    x = New Byte() {0, 0, 0, 0, 0, 0, 0, 0}
                    Log("Profile from " & ipaddr)

                    'check if people are waiting
                Case "result"


                    Log(ipaddr & " is checking for a reservation.")
                    ' Cleared so a file chosen for an earlier client carries over only if this
                    ' client has a reservation.
                    currentDataFileName = String.Empty

                    'First check if IP address has a reservation
                    CheckForReservation(sk.RemoteEndPoint.ToString())

                    'no reservation
                    If currentDataFileName = String.Empty Then

                        Log(ipaddr & " has no reservation")

                        ' File modes reply with GetBin's 292 bytes, or an empty array if the file
                        ' is missing or too large. Receive mode replies 5,0.
                        Select Case DistributionMode
                            Case ModeType.Invididual
                                'let user have currently loaded pokemon
                                currentDataFileName = _individual
                                Log(ipaddr & " will get " & Path.GetFileNameWithoutExtension(currentDataFileName))
                                x = GetBin(currentDataFileName)

                            Case ModeType.Folder
                                'give user the currentPokemon data
                                currentDataFileName = If(_pkmfolderlist.Count > 0, _pkmfolderlist.Item(_currentPokemon), String.Empty)
                                Log(ipaddr & " will get " & Path.GetFileNameWithoutExtension(currentDataFileName))
                                x = GetBin(currentDataFileName)

                            Case ModeType.RandomFolder
                                'give user a random Pokemon
                                'Update file name
                                currentDataFileName = GetRandomPokemon()
                                Log(ipaddr & " will get " & Path.GetFileNameWithoutExtension(currentDataFileName))
                                x = GetBin(currentDataFileName)

                            Case ModeType.Receive
                                x = New Byte() {5, 0}
                        End Select
                    Else 'reservation
                        Log(ipaddr & " has a reservation!")
                        x = GetBin(currentDataFileName)
                    End If

                Case "get"
                    Log("Get from " & ipaddr)
                    ' Uses whatever currentDataFileName the most recent "result" or "delete" left,
                    ' from any client.
                    If File.Exists(currentDataFileName) Then x = GetBin(currentDataFileName)

                Case "return"
                    Log("Return from " & ipaddr)

                Case "delete"


                    ' Loads the reserved file, if any, before the send is recorded. Otherwise the
                    ' name left by the previous step is used.
                    CheckForReservation(sk.RemoteEndPoint.ToString())
                    Log("Sending Pokemon to " & ipaddr)
                    Dim name As String = String.Empty
                    Try
                        ' The block is parsed only to read the name for the log. This branch sends
                        ' nothing back, so x stays empty.
                        Dim buffer As Byte() = GetBin(currentDataFileName)
                        Dim pkm As PokeHack.Pokemon = New PokeHack.Pokemon(buffer)

                        If PokeHack.PokeHack.IsEncrypted(pkm) = True Then pkm = PokeHack.PokeHack.Decrypt(pkm.GetRawData)

                        name = pkm.Name
                        Log(" * Sending " + name + " ( " + Path.GetFileName(currentDataFileName) + " )  to " + ipaddr)
                        ' After counting, PostSendChanger advances the folder index and Randomizer
                        ' then picks the file for the next client according to the mode.
                        Interlocked.Increment(_pokemonSent)

                        RaiseEvent PokemonCount(_pokemonSent)

                        Log(" Running Randomizer() and PostSendChanger() routines ")
                        PostSendChanger()
                        Randomizer()

                        ' The reservation is removed only after the send was recorded. An
                        ' exception before this point skips it and is logged.
                        If _hi.CheckIP(ipaddr) Then
                            _hi.DeleteReservation(ipaddr)
                            Log(ipaddr + "'s reservation has been deleted.")
                        End If

                    Catch ex As Exception
                        Log("Error: " + ex.Message)
                        Log("Stack:" + ex.StackTrace)
                    End Try

                Case "post"
                    ' The first &HEC (236) bytes are the encrypted Pokémon and the rest go to
                    ' conf. Fewer than 236 bytes makes GetRange throw.
                    Dim enc As Byte() = ArrayToList(full_data).GetRange(0, &HEC).ToArray()
                    Dim conf As Byte() = ArrayToList(full_data).GetRange(&HEC, full_data.Length - &HEC).ToArray()

                    Dim pkm_data As Byte() = HyperGTS.Pokemon.DecryptPokemon(enc)
                    Dim pkm As New PokeHack.Pokemon(pkm_data)
                    Log(" A " + pkm.Name + " has been uploaded by " + ipaddr + ".")
                    Log("It is a " + pkm.Gender.ToString() + ". Level: " + pkm.Level.ToString())

                    ' Only Receive mode stores the upload. The client gets &HC,0 and the searcher
                    ' is refreshed in every mode.
                    If DistributionMode = ModeType.Receive Then
                        'put file in the working folder
                        _hi.CreatePokemonDataFromUploaded(pkm_data, ipaddr)

                    Else

                        Log(" Uploads are disabled. " + pkm.Name + " was rejected.")
                    End If

                    x = New Byte() {&HC, 0}

                    _gds.RefreshSearcher()
                Case "post_finish"
                    Log("Report finish from " & ipaddr)
                    x = New Byte() {1, 0}
                Case "search"
                    Dim spe As UInt16
                    Dim ss As String
                    HyperGTS.Pokemon.InitializeDictionaries()
                    Dim bts As Byte() = ArrayToList(full_data).GetRange(0, 2).ToArray()

                    ' Read in host byte order, so on a little-endian machine the bytes 01 02 give
                    ' 513. The reply for a search stays empty.
                    spe = BitConverter.ToUInt16(bts, 0)
                    ss = HyperGTS.Pokemon.dPKMSpecies(spe)

                    Log("Searched for: #" & spe.ToString + " " + ss)

            End Select

            ' Each byte becomes one character, and SendResp turns them back into the same bytes.
            ret = Text.Encoding.GetEncoding("iso-8859-1").GetString(x)

        End If

        ' ret holds either the random string or the action's reply. It is sent once, and
        ' ThreadPoolHandler then closes the socket.
        SendResp(sock, ret)
    End Sub

    ' Check for reservation and update datafile if so
    Private Sub CheckForReservation(ByVal ipaddr As String)
        ' Only the address part is looked up. With no reservation, currentDataFileName keeps its
        ' previous value.
        If _hi.CheckIP(ipaddr.Split(":")(0)) Then currentDataFileName = _hi.ReturnPokemonFile(ipaddr.Split(":")(0))
    End Sub

    'Makes a decision on what Pokemon to send.
    Private Sub Randomizer()
        ' Receive mode leaves the name unchanged. Folder mode reads the index that PostSendChanger
        ' has just advanced.
        Select Case DistributionMode
            Case ModeType.Invididual : currentDataFileName = _individual
            Case ModeType.Folder : currentDataFileName = _pkmfolderlist.Item(_currentPokemon)
            Case ModeType.RandomFolder : currentDataFileName = GetRandomPokemon()
        End Select
    End Sub

    'Makes the next Pokemon in the Queue next.
    Private Sub PostSendChanger()
        Select Case DistributionMode
            Case ModeType.Folder
                ' Wraps to the start: with 3 files, index 2 goes to 0, and any other index goes up
                ' by one.
                If (_currentPokemon = _pkmfolderlist.Count - 1) Then
                    _currentPokemon = 0
                Else
                    _currentPokemon += 1
                End If

                currentDataFileName = _pkmfolderlist.Item(_currentPokemon)
                Dim FileInf As New FileInfo(currentDataFileName)
                Log("Next Pokemon will be: " + FileInf.Name)
        End Select
    End Sub

    'Logging 
    Private Sub Log(ByVal text As String)
        ' Handlers run on the thread that logs, which is often a client thread.
        RaiseEvent LogEvent(text)
    End Sub

End Class
