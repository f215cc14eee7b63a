' Stand-in for the PokeHack library, which no registry serves. It reads the Gen 4 .pkm format
' (plain data) for the members this project calls, and nothing more. Names come from the data
' files species.txt and moves.txt beside this assembly (line N names number N).
Imports System.IO

Public Class Pokemon
    Private Shared SpeciesNames As String()
    Private Shared MoveNames As String()
    Private ReadOnly Data As Byte()

    Public Enum Genders
        Male
        Female
        Genderless
    End Enum

    Public Enum Natures
        Hardy
        Lonely
        Brave
        Adamant
        Naughty
        Bold
        Docile
        Relaxed
        Impish
        Lax
        Timid
        Hasty
        Serious
        Jolly
        Naive
        Modest
        Mild
        Quiet
        Bashful
        Rash
        Calm
        Gentle
        Sassy
        Careful
        Quirky
    End Enum

    Public Enum Games
        Sapphire = 1
        Ruby = 2
        Emerald = 3
        FireRed = 4
        LeafGreen = 5
        HeartGold = 7
        SoulSilver = 8
        Diamond = 10
        Pearl = 11
        Platinum = 12
        Colosseum = 15
    End Enum

    Public Sub New(ByVal data As Byte())
        Me.Data = data
    End Sub

    Public Shared Sub LoadDataFiles()
        If SpeciesNames Is Nothing Then
            Dim Folder As String = Path.GetDirectoryName(GetType(Pokemon).Assembly.Location)
            MoveNames = File.ReadAllLines(Path.Combine(Folder, "moves.txt"))
            SpeciesNames = File.ReadAllLines(Path.Combine(Folder, "species.txt"))
        End If
    End Sub

    Public Function GetRawData() As Byte()
        Return Data
    End Function

    Private ReadOnly Property PID As UInteger
        Get
            Return BitConverter.ToUInt32(Data, 0)
        End Get
    End Property

    Public ReadOnly Property Species As UShort
        Get
            Return BitConverter.ToUInt16(Data, &H8)
        End Get
    End Property

    Public ReadOnly Property Name As String
        Get
            LoadDataFiles()
            Return If(Species < SpeciesNames.Length, SpeciesNames(Species), "?")
        End Get
    End Property

    Public ReadOnly Property OriginalTrainer As UShort
        Get
            Return BitConverter.ToUInt16(Data, &HC)
        End Get
    End Property

    Public ReadOnly Property SecretID As UShort
        Get
            Return BitConverter.ToUInt16(Data, &HE)
        End Get
    End Property

    Public ReadOnly Property Experience As UInteger
        Get
            Return BitConverter.ToUInt32(Data, &H10)
        End Get
    End Property

    Public ReadOnly Property HPEV As Byte
        Get
            Return Data(&H18)
        End Get
    End Property
    Public ReadOnly Property AttEV As Byte
        Get
            Return Data(&H19)
        End Get
    End Property
    Public ReadOnly Property DefEV As Byte
        Get
            Return Data(&H1A)
        End Get
    End Property
    Public ReadOnly Property SpeEV As Byte
        Get
            Return Data(&H1B)
        End Get
    End Property
    Public ReadOnly Property SPAttEV As Byte
        Get
            Return Data(&H1C)
        End Get
    End Property
    Public ReadOnly Property SPDefEV As Byte
        Get
            Return Data(&H1D)
        End Get
    End Property

    Public ReadOnly Property Moves As List(Of String)
        Get
            LoadDataFiles()
            Dim Names As New List(Of String)
            For Slot As Integer = 0 To 3
                Dim Move As UShort = BitConverter.ToUInt16(Data, &H28 + Slot * 2)
                Names.Add(If(Move < MoveNames.Length, MoveNames(Move), "?"))
            Next
            Return Names
        End Get
    End Property

    ' IVs: five bits each from 0x38 in the order HP, Atk, Def, Spe, SpA, SpD.
    Private Function IV(ByVal index As Integer) As Integer
        Return CInt((BitConverter.ToUInt32(Data, &H38) >> (index * 5)) And 31UI)
    End Function
    Public ReadOnly Property HPIV As Integer
        Get
            Return IV(0)
        End Get
    End Property
    Public ReadOnly Property AttIV As Integer
        Get
            Return IV(1)
        End Get
    End Property
    Public ReadOnly Property DefIV As Integer
        Get
            Return IV(2)
        End Get
    End Property
    Public ReadOnly Property SpeIV As Integer
        Get
            Return IV(3)
        End Get
    End Property
    Public ReadOnly Property SPAttIV As Integer
        Get
            Return IV(4)
        End Get
    End Property
    Public ReadOnly Property SPDefIV As Integer
        Get
            Return IV(5)
        End Get
    End Property

    Public ReadOnly Property IsEgg As Boolean
        Get
            Return (BitConverter.ToUInt32(Data, &H38) >> 30 And 1UI) = 1UI
        End Get
    End Property

    Public ReadOnly Property IsNicknamed As Boolean
        Get
            Return (BitConverter.ToUInt32(Data, &H38) >> 31) = 1UI
        End Get
    End Property

    Public ReadOnly Property IsFatefulEncounter As Boolean
        Get
            Return (Data(&H40) And 1) = 1
        End Get
    End Property

    Public ReadOnly Property Gender As Genders
        Get
            If (Data(&H40) And 4) = 4 Then Return Genders.Genderless
            Return If((Data(&H40) And 2) = 2, Genders.Female, Genders.Male)
        End Get
    End Property

    Public ReadOnly Property Nature As Natures
        Get
            Return CType(PID Mod 25UI, Natures)
        End Get
    End Property

    Public ReadOnly Property Origin As Games
        Get
            Return CType(Data(&H5F), Games)
        End Get
    End Property

    Public ReadOnly Property IsShiny As Boolean
        Get
            Return (CUInt(OriginalTrainer) Xor CUInt(SecretID) Xor (PID >> 16) Xor (PID And &HFFFFUI)) < 8UI
        End Get
    End Property

    Public ReadOnly Property Nickname As String
        Get
            Return DecodeText(&H48, 11)
        End Get
    End Property

    Public ReadOnly Property OTName As String
        Get
            Return DecodeText(&H68, 8)
        End Get
    End Property

    ' Gen 4 character codes: 0x121-0x12A digits, 0x12B-0x144 A-Z, 0x145-0x15E a-z, 0x1DE space,
    ' 0xFFFF ends the text. Any other code reads as "?".
    Private Function DecodeText(ByVal offset As Integer, ByVal length As Integer) As String
        Dim Text As New Text.StringBuilder
        For i As Integer = 0 To length - 1
            Dim Code As Integer = BitConverter.ToUInt16(Data, offset + i * 2)
            Select Case Code
                Case &HFFFF : Exit For
                Case &H121 To &H12A : Text.Append(ChrW(AscW("0"c) + Code - &H121))
                Case &H12B To &H144 : Text.Append(ChrW(AscW("A"c) + Code - &H12B))
                Case &H145 To &H15E : Text.Append(ChrW(AscW("a"c) + Code - &H145))
                Case &H1DE : Text.Append(" "c)
                Case Else : Text.Append("?"c)
            End Select
        Next
        Return Text.ToString
    End Function

    ' Level and stats live in the party part (0x88-0xEB), which a 136-byte box file lacks.
    Private Function PartyValue(ByVal offset As Integer) As Integer
        If Data.Length < &HEC Then Return 0
        Return BitConverter.ToUInt16(Data, offset)
    End Function
    Public ReadOnly Property Level As Integer
        Get
            Return If(Data.Length < &HEC, 0, Data(&H8C))
        End Get
    End Property
    Public ReadOnly Property HP As Integer
        Get
            Return PartyValue(&H90)
        End Get
    End Property
    Public ReadOnly Property Attack As Integer
        Get
            Return PartyValue(&H92)
        End Get
    End Property
    Public ReadOnly Property Defense As Integer
        Get
            Return PartyValue(&H94)
        End Get
    End Property
    Public ReadOnly Property Speed As Integer
        Get
            Return PartyValue(&H96)
        End Get
    End Property
    Public ReadOnly Property SpecialAttack As Integer
        Get
            Return PartyValue(&H98)
        End Get
    End Property
    Public ReadOnly Property SpecialDefense As Integer
        Get
            Return PartyValue(&H9A)
        End Get
    End Property
End Class
