Imports System.IO
Imports GlobalDistributionServer

''' <summary>
''' Reading .pkm files the way the server does: PokemonReader on a plain file, and on the file an
''' encrypted upload is stored as.
''' </summary>
<Collection("Servers")>
Public Class PokemonTests
    Private ReadOnly Servers As ServerFixture

    Public Sub New(ByVal servers As ServerFixture)
        Me.Servers = servers
    End Sub

    ''' <summary>
    ''' Checks what Build wrote for Pikachu plus what the reader derives: species name, nature and
    ''' move names are not stored as text, and IVs come back as HP, Attack, Defense, Speed, Sp. Atk,
    ''' Sp. Def, the array order Build packs.
    ''' </summary>
    Private Sub AssertBuiltValues(ByVal Read As DLL.Information)
        Assert.Equal("Pikachu", Read.Name)
        Assert.Equal(25, Read.DexNumber)
        Assert.Equal("Sparky 2", Read.NickName)
        Assert.Equal("Ash", Read.OTName)
        Assert.Equal(42, Read.Level)
        Assert.Equal("Female", Read.Gender)
        Assert.Equal("Platinum", Read.Origin)
        Assert.Equal("Gentle", Read.Nature)
        Assert.Equal({"Thunderbolt", "Quick Attack", "None", "None"}, Read.Moves)
        Assert.Equal({"31", "30", "29", "28", "27", "26"}, {Read.PkmIV.HP, Read.PkmIV.Attack, Read.PkmIV.Defense, Read.PkmIV.Speed, Read.PkmIV.Sp_Atk, Read.PkmIV.Sp_Def})
        Assert.Equal("111", Read.PkmStats.HP)
        Assert.False(Read.Shiny)
    End Sub

    <Fact>
    Public Sub ReaderGivesBackTheValuesOfAPlainFileAndOfAnEncryptedUpload()
        AssertBuiltValues(New PokemonReader(PkmFile.Pikachu).ReturnPokemonStructure)

        Dim Handler As New PokemonHandler(New SearchHandler)
        Dim Upload As New DLL.PokemonData With {.ID = "11112222333344445555666677778888", .IP = "127.0.0.9", .PokemonName = "Sparky",
                                                .PokemonData = HyperGTS.Pokemon.EncryptPokemon(PkmFile.Pikachu)}
        ' The upload carries encrypted bytes, but the file it is stored as, found through its
        ' index in CustomTextFiles, holds the decrypted plain bytes.
        Assert.True(Handler.CreateNewPokemon(Upload))
        Dim Stored As String = New PokemonTextReader(Path.Combine(Servers.Folder, "CustomTextFiles", Upload.ID & ".txt")).Path
        Assert.Equal(PkmFile.Pikachu, File.ReadAllBytes(Stored))
        AssertBuiltValues(New PokemonReader(Stored).ReturnPokemonStructure)
        ' A second CreateNewPokemon with the same ID returns False.
        Assert.False(Handler.CreateNewPokemon(Upload))
    End Sub

    <Fact>
    Public Sub OneMakerNeverGivesTheSameStringTwice()
        Dim Maker As New RandomStringMaker
        Dim Made As New List(Of String)
        ' Strings are made on a worker thread bounded by the 5-second Wait, so a maker that stalls
        ' fails the test instead of hanging it; the list is read only after Wait.
        Dim Making = Threading.Tasks.Task.Run(Sub()
                                                  For i As Integer = 1 To 100
                                                      Made.Add(Maker.GenerateString(1))
                                                  Next
                                              End Sub)
        Assert.True(Making.Wait(5000))
        Assert.Equal(100, Made.Distinct.Count)
    End Sub

    <Fact>
    Public Sub EncryptionShufflesTheBlocksAndDecryptionUndoesIt()
        Dim Plain As Byte() = PkmFile.Mew
        Dim Encrypted As Byte() = HyperGTS.Pokemon.EncryptPokemon(Plain)
        ' Bytes 0-7 (pid, the next word and the checksum) stay in clear, while the 32 bytes after
        ' them change.
        Assert.NotEqual(Plain.Skip(8).Take(32), Encrypted.Skip(8).Take(32))
        Assert.Equal(Plain.Take(8), Encrypted.Take(8))
        Assert.Equal(Plain, HyperGTS.Pokemon.DecryptPokemon(Encrypted))
    End Sub

    <Fact>
    Public Sub GenerateTextFilesIndexesEveryOfficialFileUnderItsMD5()
        ' Official files are indexed in TextFiles under the ID that IDOf computes from their path.
        Dim Index As New PokemonTextReader(Path.Combine(Servers.Folder, "TextFiles", Servers.IDOf("Mew.pkm") & ".txt"))
        Assert.Equal("mew", Index.Name)
        Assert.Equal("127.0.0.1", Index.UploaderIP)
        Assert.Equal("Mew", Index.InternalName)
        Assert.Equal(Path.Combine(Servers.Folder, "PokemonFiles", "Mew.pkm"), Index.Path)
        ' Only the two files the fixture wrote are indexed.
        Assert.Equal(2, Directory.GetFiles(Path.Combine(Servers.Folder, "TextFiles")).Length)
    End Sub
End Class
