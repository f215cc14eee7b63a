''' <summary>
''' Links client IPs to reservation files and Pokémon data files on disk. The constructor builds
''' three folder paths under one root. CheckIP and ReturnPokemonFile look for "&lt;IP&gt;.txt" in
''' the request folder, whose first line holds a Pokémon ID that is matched against the ID line of
''' each data file. CreatePokemonDataFromUploaded stores uploaded bytes through PokemonHandler
''' unless that ID already exists. DeleteReservation removes a reservation file or throws.
''' </summary>
Public Class HyperInteract

#Region "Properties"
    Public Property RequestPath As String
    Public Property DataText As String
    Public Property CustomText As String
#End Region

    Private Structure PokemonInformation
#Region "Properties"
        Property Name As String
        Property ID As String
        Property Path As String
        Property IP As String
#End Region

#Region "Class members"
        ''' <summary>
        ''' Expects name, ID, path and IP as the first four lines, in that order; a shorter file
        ''' leaves the later properties Nothing.
        ''' </summary>
        Public Sub New([file] As String)
            Using reader As New IO.StreamReader([file])
                Name = reader.ReadLine
                ID = reader.ReadLine
                Path = reader.ReadLine
                IP = reader.ReadLine
            End Using
        End Sub
#End Region

    End Structure

#Region "Class members"
    Public Sub New(InitialPath As String)
        RequestPath = IO.Path.Combine(InitialPath, "UserRequests")
        DataText = IO.Path.Combine(InitialPath, "TextFiles")
        CustomText = IO.Path.Combine(InitialPath, "CustomTextFiles")
    End Sub

    Public Function CheckIP(IP As String) As Boolean

        For Each opt As String In IO.Directory.GetFiles(RequestPath, "*.txt")
            If IO.Path.GetFileNameWithoutExtension(opt) = IP Then Return True
        Next

        Return False
    End Function

    Public Function ReturnPokemonFile(IP As String) As String
        Dim PokemonId As String = String.Empty
        Dim UserFile As String = IO.Path.Combine(RequestPath, String.Format("{0}.txt", IP))
        ' Throws if the reservation file is missing, so callers should check with CheckIP first.
        Using PokemonIDReader As New IO.StreamReader(UserFile)
            PokemonId = PokemonIDReader.ReadLine
        End Using

        Dim AllFiles As New List(Of String)
        AllFiles.AddRange(IO.Directory.GetFiles(DataText))
        AllFiles.AddRange(IO.Directory.GetFiles(CustomText))

        ' TextFiles entries are checked before CustomTextFiles, so on a duplicate ID the stock
        ' file wins; the result is the path stored on line three, not the file's own location.
        For Each Path As String In AllFiles
            Dim PokemonInfo As New PokemonInformation(Path)
            If PokemonInfo.ID = PokemonId Then Return PokemonInfo.Path
        Next

        Return String.Empty
    End Function

    Public Sub CreatePokemonDataFromUploaded(data As Byte(), IP As String)
        Dim Searcher As New SearchHandler
        Dim PokemonHandler As New PokemonHandler(Searcher)

        Dim PkmData As New DLL.PokemonData
        PkmData.ID = PokemonHandler.CalculateID(data)
        PkmData.IP = IP
        PkmData.PokemonData = data
        Dim Pkm As New PokeHack.Pokemon(data)
        ' A nicknamed Pokémon is stored as "Name_Nickname".
        If Pkm.IsNicknamed Then PkmData.PokemonName = String.Format("{0}_{1}", Pkm.Name, Pkm.Nickname) Else PkmData.PokemonName = Pkm.Name

        ' An upload whose computed ID already exists is skipped without error.
        If Not PokemonHandler.CheckForExistingPokemon(PkmData.ID) Then PokemonHandler.CreateNewPokemon(PkmData)

    End Sub

    Public Sub DeleteReservation(IP As String)
        Dim UserFile As String = IO.Path.Combine(RequestPath, String.Format("{0}.txt", IP))
        If IO.File.Exists(UserFile) Then
            IO.File.Delete(UserFile)
        Else
            Dim except As New GlobalDistributionException(System.Environment.StackTrace.ToString)
            except.Origin = "HyperInteract.HyperInteract.DeleteReservation(" & IP & ")"
            Throw except
        End If
    End Sub
#End Region

End Class
