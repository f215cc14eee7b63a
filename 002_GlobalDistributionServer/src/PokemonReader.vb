' Turns raw creature data, from a file or a byte array, into a DLL.Information value for callers.
' Both constructors call Pokemon.LoadDataFiles before parsing. PopulateInformation then builds one
' Pokemon from the bytes and copies its fields, and ReturnPokemonStructure hands back the filled
' value.
Imports PokeHack
Imports System.IO

Public Class PokemonReader
    Private PokemonData As Byte()
    Private PokemonStructure As DLL.Information
    ''' <summary>
    ''' Throws GlobalDistributionException naming the path when the file is missing, so construction
    ''' fails instead of leaving the data unset.
    ''' </summary>
    Public Sub New(ByVal filepath As String)
        Pokemon.LoadDataFiles()

        If File.Exists(filepath) Then
            PokemonData = File.ReadAllBytes(filepath)
            PopulateInformation()
        Else
            Dim ex As New GlobalDistributionException(Environment.StackTrace)
            ex.Origin = String.Format("Pokemon.PokemonReader.New(). The file '{0}' doesn't exist", filepath)
            Throw ex
        End If
    End Sub

    Public Sub New(ByVal data As Byte())
        Pokemon.LoadDataFiles()

        PokemonData = data
        PopulateInformation()
    End Sub

    Public Function ReturnPokemonStructure() As DLL.Information
        Return PokemonStructure
    End Function

    ''' <summary>
    ''' Inside this method the name Pokemon refers to the local instance built from PokemonData, not
    ''' to the type.
    ''' </summary>
    Private Sub PopulateInformation()
        Dim Pokemon As New Pokemon(PokemonData)

        Dim IV As New DLL.Information.IV
        Dim EV As New DLL.Information.EV
        Dim Stats As New DLL.Information.Stats

        PokemonStructure.Name = Pokemon.Name
        PokemonStructure.Gender = Pokemon.Gender.ToString
        PokemonStructure.Nature = Pokemon.Nature.ToString
        PokemonStructure.Origin = Pokemon.Origin.ToString
        PokemonStructure.OTName = Pokemon.OTName
        ' A creature without a nickname gets an empty string rather than the library's Nickname
        ' value.
        PokemonStructure.NickName = If(Pokemon.IsNicknamed, Pokemon.Nickname, String.Empty)
        ' These values go through CInt, which throws OverflowException for any value above
        ' Int32.MaxValue.
        PokemonStructure.DexNumber = CInt(Pokemon.Species)
        PokemonStructure.OTID = CInt(Pokemon.OriginalTrainer)
        PokemonStructure.SID = CInt(Pokemon.SecretID)
        PokemonStructure.Exp = CInt(Pokemon.Experience)
        PokemonStructure.Level = CInt(Pokemon.Level)
        PokemonStructure.Shiny = Pokemon.IsShiny
        PokemonStructure.FateFulEncounter = Pokemon.IsFatefulEncounter
        PokemonStructure.IsEgg = Pokemon.IsEgg
        PokemonStructure.Moves = Pokemon.Moves

        ' IV, EV and stat values are kept as their ToString text, not as numbers.
        IV.Attack = Pokemon.AttIV.ToString
        IV.Defense = Pokemon.DefIV.ToString
        IV.HP = Pokemon.HPIV.ToString
        IV.Sp_Atk = Pokemon.SPAttIV.ToString
        IV.Sp_Def = Pokemon.SPDefIV.ToString
        IV.Speed = Pokemon.SpeIV.ToString

        EV.Attack = Pokemon.AttEV.ToString
        EV.Defense = Pokemon.DefEV.ToString
        EV.HP = Pokemon.HPEV.ToString
        EV.Sp_Atk = Pokemon.SPAttEV.ToString
        EV.Sp_Def = Pokemon.SPDefEV.ToString
        EV.Speed = Pokemon.SpeEV.ToString

        Stats.Attack = Pokemon.Attack.ToString
        Stats.Defense = Pokemon.Defense.ToString
        Stats.HP = Pokemon.HP.ToString
        Stats.Sp_Atk = Pokemon.SpecialAttack.ToString
        Stats.Sp_Def = Pokemon.SpecialDefense.ToString
        Stats.Speed = Pokemon.Speed.ToString

        ' The three nested values are filled as locals and assigned to the structure only at the
        ' end.
        PokemonStructure.PkmIV = IV
        PokemonStructure.PkmEV = EV
        PokemonStructure.PkmStats = Stats
    End Sub
End Class
