' Hosts the Global Distribution server: a TcpListener on port 666 of every local address feeds
' accepted connections from a background thread into ClientHandler, which raises ClientMessage for
' objects that clients send. ClientHandler_ClientMessage dispatches on each object's exact runtime
' type to reservation, upload, search, ping, information or download, report and chat handling. It
' uses SearchHandler, ReservationHandler and short-lived PokemonHandler instances, and replies
' through ClientHandler.SendSpecificMessage. All logging funnels into the GeneralLog event. Start
' must follow construction, Stop makes a later Start possible, and Dispose shuts down the socket,
' thread and listener before disposing the client and ban handlers.
Imports System.Net.Sockets

Partial Public Class GDS
    Implements IDisposable

    ''' <summary>
    ''' WithEvents lets the Handles clauses below receive ClientError, ClientMessage and Logging
    ''' from this instance; assigning a new object to the field moves those subscriptions to it.
    ''' </summary>
    Private WithEvents ClientHandler As New ClientHandler
    Private WithEvents ReportHandler As New ReportHandler
    Private SearchHandler As New SearchHandler
    Private ReservationHandler As New ReservationHandler
    ''' <summary>
    ''' Public so other code can reach it; Dispose(True) disposes it together with ClientHandler.
    ''' </summary>
    Public BanHandler As New IPBanHandler
    ''' <summary>
    ''' As a background thread it does not keep the process running after the window closes. A
    ''' Thread can only be started once, so Stop builds a new one for the next Start.
    ''' </summary>
    Private AcceptingThread As New Threading.Thread(AddressOf ListeningThread) With {.IsBackground = True}
    ''' <summary>
    ''' Holds only the most recently accepted connection; Dispose closes just this one socket, and
    ''' earlier ones are left with ClientHandler.
    ''' </summary>
    Private IncomingClient As TcpClient
    Private Listener As TcpListener

    Public ReadOnly Property Version() As Version
        Get
            Return New Version(1, 5, 148, 5)
        End Get
    End Property

    Private _enableUploads As Boolean = True
    Public ReadOnly Property GetClientHandler() As ClientHandler
        Get
            Return ClientHandler
        End Get
    End Property

    ''' <summary>
    ''' Read on every upload message, so a change applies to the next upload without restarting the
    ''' listener.
    ''' </summary>
    Public Property EnableUploads() As Boolean
        Get
            Return _enableUploads
        End Get
        Set(ByVal value As Boolean)
            _enableUploads = value
            Log(String.Format("Uploads are now {0}", If(_enableUploads, "enabled", "disabled")))
        End Set
    End Property

    Private disposed As Boolean = False

    ''' <summary>
    ''' Only creates the listener bound to port 666 on all addresses; nothing listens until Start.
    ''' </summary>
    Sub New()

        ' Initialize the Listener
        Listener = New TcpListener(Net.IPAddress.Any, 666)

    End Sub

    ''' <summary>
    ''' Listener.Start comes first so AcceptTcpClient on the new thread has a listening socket;
    ''' calling Start twice without Stop in between fails because the same thread is already
    ''' started.
    ''' </summary>
    Public Sub Start()
        Listener.Start()
        AcceptingThread.Start()
    End Sub

    ''' <summary>
    ''' Stops listening, which ends the accept loop; connected clients stay.
    ''' </summary>
    Public Sub [Stop]()
        ' Stopping the listener makes a blocked AcceptTcpClient throw, which ends ListeningThread
        ' through its Catch.
        Listener.Stop()
        AcceptingThread = New Threading.Thread(AddressOf ListeningThread) With {.IsBackground = True}
    End Sub

    Public Function ReturnClients() As List(Of String)
        Return ClientHandler.ReturnIPList
    End Function
    Public Sub ShowOptions()
        Dim NewOptions As New Form_Options(Me)
        NewOptions.Show()
    End Sub

    Public Sub ShowClientManager()
        Dim NewClientManager As New Form_ClientManager(ClientHandler)
        NewClientManager.Show()
    End Sub

    Public Sub CreateTextFiles()
        Log("Creating data files for the Pokemon in the \PokemonFiles\ Directory")
        ' Built around this instance's SearchHandler, so CalculateID and CreateNewTextFile use the
        ' same handler that the refresh at the end reloads.
        Dim PokemonHandler As New PokemonHandler(Me.SearchHandler)

        ' We also want to delete all the textfiles.
        IO.Directory.Delete(SearchHandler.TextFiles, True)
        ' Directory.Delete with True removes the whole TextFiles tree and throws if it is missing;
        ' recreating it leaves an empty directory for the new text files.
        IO.Directory.CreateDirectory(SearchHandler.TextFiles)

        ' Each top-level file matching *.pkm becomes a PokemonData named after the file without
        ' its extension, so Pikachu.pkm gives Pikachu, with loopback recorded as its IP.
        For Each PokemonFile As String In IO.Directory.GetFiles(SearchHandler.PokemonFiles, "*.pkm")
            Log(String.Format("Creating data for {0}.", IO.Path.GetFileName(PokemonFile)))
            Dim NewPokemon As New DLL.PokemonData
            NewPokemon.PokemonName = System.IO.Path.GetFileNameWithoutExtension(PokemonFile)
            NewPokemon.IP = "127.0.0.1"
            NewPokemon.ID = PokemonHandler.CalculateID(PokemonFile)
            NewPokemon.PokemonData = IO.File.ReadAllBytes(PokemonFile)
            PokemonHandler.CreateNewTextFile(PokemonFile, NewPokemon)
        Next
        ' One refresh after the loop loads all the new text files into the search engine at once.
        SearchHandler.Refresh()
    End Sub

    Public Sub RefreshSearcher()
        SearchHandler.Refresh()
        Log("The Search Engine was forcefully refreshed.")
    End Sub

    Public Sub GetSearchSize()
        Log(String.Format("There are {0} Pokemon in the Search Engine.", SearchHandler.ReturnCount))
    End Sub

    ''' <summary>
    ''' The loop has no exit condition, so it ends only when AcceptTcpClient or AcceptClient throws,
    ''' for example after Listener.Stop; the Catch then calls Stop, which leaves a fresh thread
    ''' ready for the next Start.
    ''' </summary>
    Private Sub ListeningThread()
        Try
            Do
                Log("Waiting for connection.")
                IncomingClient = Listener.AcceptTcpClient
                Log("Connection established, adding handlers.")
                ClientHandler.AcceptClient(IncomingClient)
            Loop
        Catch ex As Exception
            Log("Error! Restart the GDS!")
            Log(ex.Message)
            [Stop]()
        End Try
    End Sub

#Region "Events"
    Public Event GeneralLog(ByVal message As String)

    Private Sub ClientHandler_ClientError(ByVal IP As String, ByVal ErrorData As System.Exception) Handles ClientHandler.ClientError
        RaiseEvent GeneralLog(String.Format("IP {0} has errored out: {1}{2}", IP, Environment.NewLine, ErrorData.ToString))
    End Sub

    Private Sub ClientHandler_ClientMessage(ByVal IP As String, ByVal data As Object) Handles ClientHandler.ClientMessage
        ' Each If compares the exact runtime type with Is, so a subclass of these DLL types
        ' matches no branch, and objects of any other type get no reply.
        If data.GetType Is GetType(DLL.ReservePokemon) Then
            Log(String.Format("{0} is trying to Reserve a Pokemon", IP))
            Dim ReservationRequest As DLL.ReservePokemon = data
            ' An existing reservation rejects the request unless Overwrite is set; otherwise any
            ' old reservation is removed first, and CreateReservation returning False is also
            ' answered with AlreadyReserved.
            If ReservationHandler.CheckForReservation(IP) AndAlso Not ReservationRequest.Overwrite Then
                Log(String.Format("{0} has an existing reservation, rejected.", IP))
                ClientHandler.SendSpecificMessage(IP, New DLL.MessageStructure With {.Message = DLL.MessageStructure.Messages.AlreadyReserved})
            Else
                Log(String.Format("{0} has no existing reservation, creating.", IP))
                ReservationHandler.RemoveReservation(IP)
                If ReservationHandler.CreateReservation(IP, ReservationRequest.ID) Then
                    ClientHandler.SendSpecificMessage(IP, New DLL.MessageStructure With {.Message = DLL.MessageStructure.Messages.ApprovedReservation})
                Else
                    ClientHandler.SendSpecificMessage(IP, New DLL.MessageStructure With {.Message = DLL.MessageStructure.Messages.AlreadyReserved})
                End If
            End If
        End If

        If data.GetType Is GetType(DLL.PokemonData) Then
            Log(String.Format("{0} is uploading a custom Pokemon.", IP))

            Dim Pokemon As DLL.PokemonData = data
            ' The connection's address replaces whatever IP the client put in the object.
            Pokemon.IP = IP

            Dim PokemonHandler As New PokemonHandler(Me.SearchHandler)

            ' Disabled uploads, an ID that already exists and CreateNewPokemon returning False all
            ' give the same log line and RejectedPokemon; only an accepted upload refreshes the
            ' search engine.
            If EnableUploads Then
                If PokemonHandler.CheckForExistingPokemon(Pokemon.ID) = False Then
                    Select Case PokemonHandler.CreateNewPokemon(Pokemon)
                        Case False
                            Log(String.Format("{0}'s Pokemon ({1}) has been rejected! ID: {2}", IP, Pokemon.PokemonName, Pokemon.ID))
                            ClientHandler.SendSpecificMessage(IP, New DLL.MessageStructure With {.Message = DLL.MessageStructure.Messages.RejectedPokemon})
                        Case True
                            Log(String.Format("{0}'s Pokemon ({1}) has been accepted as unique! ID: {2}", IP, Pokemon.PokemonName, Pokemon.ID))
                            ClientHandler.SendSpecificMessage(IP, New DLL.MessageStructure With {.Message = DLL.MessageStructure.Messages.AcceptedPokemon})
                            SearchHandler.Refresh()
                    End Select
                Else
                    Log(String.Format("{0}'s Pokemon ({1}) has been rejected! ID: {2}", IP, Pokemon.PokemonName, Pokemon.ID))
                    ClientHandler.SendSpecificMessage(IP, New DLL.MessageStructure With {.Message = DLL.MessageStructure.Messages.RejectedPokemon})
                End If
            Else
                Log(String.Format("{0}'s Pokemon ({1}) has been rejected! ID: {2}", IP, Pokemon.PokemonName, Pokemon.ID))
                ClientHandler.SendSpecificMessage(IP, New DLL.MessageStructure With {.Message = DLL.MessageStructure.Messages.RejectedPokemon})
            End If
        End If
        If data.GetType Is GetType(DLL.SearchRequest) Then
            Log(String.Format("{0} is requesting a search.", IP))

            Dim SearchRequest As DLL.SearchRequest = data
            Dim SearchResults As New DLL.SearchResults

            ' False returns the whole list; True filters by the lowercased name, so 'PIKA' is
            ' looked up as 'pika'.
            Select Case SearchRequest.Search
                Case False
                    SearchResults.Search = False
                    Log(String.Format("{0} has requested an entire list.", IP))
                    SearchResults.Results = SearchHandler.ReturnUnfilteredList()
                Case True
                    Log(String.Format("{0} has searched for Pokemon containing '{1}'.", IP, SearchRequest.Name))
                    SearchResults.Search = True
                    SearchResults.Results = SearchHandler.ReturnFilteredList(SearchRequest.Name.ToLower)
            End Select
            ClientHandler.SendSpecificMessage(IP, SearchResults)
        End If

        If data.GetType Is GetType(DLL.MessageStructure) Then
            Dim Message As DLL.MessageStructure = data
            ' Only "0" is answered, with "5", to the same IP, but the ping line is logged for
            ' every MessageStructure.
            If Message.Message = "0" Then
                ClientHandler.SendSpecificMessage(IP, New DLL.MessageStructure With {.Message = "5"})
            End If
            Log(String.Format("Ping check from {0}", IP))
        End If

        If data.GetType Is GetType(DLL.RequestPokemonInformation) Then
            Dim InformationRequest As DLL.RequestPokemonInformation = data
            ' UI sends the parsed Information stamped with the requested ID, and DP sends the raw
            ' file bytes with the name read from the text file; both find the file through
            ' SearchHandler.ReturnFilePath, and any other KeyOption gets no reply.
            Select Case InformationRequest.KeyOption
                Case DLL.RequestPokemonInformation.Options.UI
                    Log(String.Format("{0} is requesting more information on {1}", IP, InformationRequest.ID))
                    Dim TextReader As New PokemonTextReader(SearchHandler.ReturnFilePath(InformationRequest.ID))
                    Dim PokemonStructureReader As New PokemonReader(TextReader.Path)
                    Dim Information As DLL.Information = PokemonStructureReader.ReturnPokemonStructure
                    Information.InternalID = InformationRequest.ID
                    ClientHandler.SendSpecificMessage(IP, Information)

                Case DLL.RequestPokemonInformation.Options.DP
                    Log(String.Format("{0} wants to download a Pokemon with the ID: {1}", IP, InformationRequest.ID))
                    Dim PokemonData As New DLL.PokemonData
                    Dim TextReader As New PokemonTextReader(SearchHandler.ReturnFilePath(InformationRequest.ID))
                    PokemonData.PokemonData = IO.File.ReadAllBytes(TextReader.Path)
                    PokemonData.ID = InformationRequest.ID
                    PokemonData.PokemonName = TextReader.Name
                    ClientHandler.SendSpecificMessage(IP, PokemonData)

            End Select
        End If

        If data.GetType Is GetType(DLL.ReportPokemon) Then
            Dim Report As DLL.ReportPokemon = data
            ' Reports are only logged; nothing is stored or sent back in this branch.
            Log(String.Format("{0} has reported the Pokemon with the ID: {1}", IP, Report.ID))
        End If

        If data.GetType Is GetType(DLL.ChatMessage) Then
            Log(String.Format("Chat Message from {0}", IP))
            ' Handed unchanged to SendChatMessage rather than answered to the sender alone.
            ClientHandler.SendChatMessage(data)
        End If
    End Sub

    Private Sub ClientHandler_Logging(ByVal message As String) Handles ClientHandler.Logging
        RaiseEvent GeneralLog(message)
    End Sub

    ''' <summary>
    ''' Called from AcceptingThread and from client event handlers; RaiseEvent runs subscribers on
    ''' the calling thread, so a form handling GeneralLog can be called off its UI thread.
    ''' </summary>
    Private Sub Log(ByVal data As String)
        RaiseEvent GeneralLog(data)
    End Sub
#End Region

#Region "IDisposable"
    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Any exception from closing the last client or aborting the thread is swallowed, Finally
    ''' still stops the listener, and the handlers are disposed only when called through Dispose();
    ''' disposed is then set so a repeat call does nothing.
    ''' </summary>
    Private Sub Dispose(ByVal disposing As Boolean)
        If Not disposed Then
            Try
                If IncomingClient IsNot Nothing Then
                    IncomingClient.Client.Close()
                End If
                AcceptingThread.Abort()
            Catch ex As Threading.ThreadAbortException

            Catch ex As Exception

            Finally
                Listener.Stop()
            End Try
            If disposing Then
                ClientHandler.Dispose()
                BanHandler.Dispose()
            End If

        End If
        disposed = True

    End Sub
#End Region

End Class
