' Stores uploaded creature data with an index text entry and computes content IDs.
' CreateNewPokemon checks the shared SearchHandler index for the ID and confirms both target paths
' stay inside their folders. It then decrypts the data if needed, writes the five-line entry and
' the data file, and refreshes the index. The line order must match what PokemonTextReader reads
' back. CalculateID hashes a path, stream or byte array to a lowercase hex MD5 string.
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports PokeHack
Imports System.IO

Public Class PokemonHandler
    Private Searcher As SearchHandler

    Public Sub New(ByRef SearchEngine As SearchHandler)
        Searcher = SearchEngine
    End Sub

    Public Function CreateNewPokemon(ByVal information As DLL.PokemonData) As Boolean
        If Not CheckForExistingPokemon(information.ID) Then
            ' Five random characters keep uploads with the same name apart; a new
            ' RandomStringMaker is made on each call, so its repeat check covers no earlier
            ' uploads.
            Dim NewLocation As String = Path.Combine(Searcher.CustomPokemonFiles, String.Format("{0}_{1}.pkm", New RandomStringMaker().GenerateString(5), information.PokemonName))
            Dim TextLocation As String = Path.Combine(Searcher.CustomTextFiles, String.Format("{0}.txt", information.ID))

            If Not IsInsideFolder(Searcher.CustomPokemonFiles, NewLocation) OrElse Not IsInsideFolder(Searcher.CustomTextFiles, TextLocation) Then
                Dim ex As New GlobalDistributionException(Environment.StackTrace)
                ex.Origin = "Pokemon.PokemonHandler.CreateNewPokemon(). The file name is not valid"
                Throw ex
            End If

            ' Decrypting before both writes means the stored file and the fifth-line name both
            ' come from decrypted bytes.
            information.PokemonData = CheckForEncryption(information.PokemonData)

            Using writer As New StreamWriter(TextLocation)
                writer.WriteLine(information.PokemonName.ToLower)
                writer.WriteLine(information.ID)
                writer.WriteLine(NewLocation)
                writer.WriteLine(information.IP)
                writer.WriteLine(New Pokemon(information.PokemonData).Name)
            End Using

            File.WriteAllBytes(NewLocation, information.PokemonData)

            ' Without this refresh the new entry is not indexed, and a second upload with the same
            ' ID would pass the check above.
            Searcher.Refresh()

            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Writes the same five lines into TextFiles for data already stored at location; the index
    ''' changes only at the next Refresh.
    ''' </summary>
    Public Sub CreateNewTextFile(ByVal location As String, ByVal information As DLL.PokemonData)
        Dim TextLocation As String = Path.Combine(Searcher.TextFiles, String.Format("{0}.txt", information.ID))

        If Not IsInsideFolder(Searcher.TextFiles, TextLocation) Then
            Dim ex As New GlobalDistributionException(Environment.StackTrace)
            ex.Origin = "Pokemon.PokemonHandler.CreateNewTextFile(). The file name is not valid"
            Throw ex
        End If

        Using writer As New StreamWriter(TextLocation)
            writer.WriteLine(information.PokemonName.ToLower)
            writer.WriteLine(information.ID)
            writer.WriteLine(location)
            writer.WriteLine(information.IP)
            writer.WriteLine(New Pokemon(information.PokemonData).Name)
        End Using
    End Sub

    Public Function CheckForExistingPokemon(ByVal ID As String) As Boolean
        Return Searcher.CheckForExistingPokemon(ID)
    End Function

    Private Function IsInsideFolder(ByVal folder As String, ByVal filepath As String) As Boolean
        ' The added separator keeps a sibling such as UploadedFilesX from matching UploadedFiles,
        ' and GetFullPath resolves .. segments first, so a name that climbs out of the folder
        ' fails the check.
        Dim baseFull As String = Path.GetFullPath(folder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        Return Path.GetFullPath(filepath).StartsWith(baseFull, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Function CheckForEncryption(ByVal data As Byte()) As Byte()
        If PokeHack.PokeHack.IsEncrypted(New Pokemon(data)) Then
            Return PokeHack.PokeHack.Decrypt(data).GetRawData
        Else
            Return data
        End If
    End Function

    Public Function CalculateID(ByVal filepath As String) As String
        Return CalculateID(New FileStream(filepath, FileMode.Open))
    End Function
    Public Function CalculateID(ByVal stream As Stream) As String
        Return CalculateID(StreamToByteArray(stream))
    End Function
    Public Function CalculateID(ByVal bytes As Byte()) As String
        Using MD5 As New MD5CryptoServiceProvider
            Dim hash As Byte() = MD5.ComputeHash(bytes)
            Return ByteArrayToString(hash)
        End Using
    End Function
    ''' <summary>
    ''' A 16-byte MD5 hash gives 32 characters; byte 0xAB becomes AB, then ab.
    ''' </summary>
    Private Function ByteArrayToString(ByVal arrInput As Byte()) As String
        Dim sb As New Text.StringBuilder(arrInput.Length * 2)

        For i As Integer = 0 To arrInput.Length - 1
            sb.Append(arrInput(i).ToString("X2"))
        Next

        Return sb.ToString.ToLower

    End Function
    Private Function StreamToByteArray(ByVal stream As Stream) As Byte()
        ' One Read call is made for the whole length and the stream is then closed, including the
        ' path overload's FileStream; an empty stream gives an empty array, and above
        ' Int32.MaxValue bytes Convert.ToInt32 throws.
        Dim length As Integer = Convert.ToInt32(stream.Length)
        Dim content(length - 1) As Byte
        stream.Read(content, 0, length)
        stream.Close()

        Return content
    End Function
End Class
