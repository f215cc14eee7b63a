''' <summary>
''' Builds a plain 236-byte Gen 4 .pkm file with a valid checksum, for the tests.
''' </summary>
Public Module PkmFile
    Public Function Build(ByVal species As UShort, ByVal pid As UInteger, ByVal ivs As Integer(), ByVal moves As UShort(),
                          ByVal nickname As String, ByVal otName As String, ByVal level As Byte) As Byte()
        ' 236 bytes (indexes 0 to 235); every field not set below stays zero.
        Dim Data(235) As Byte
        BitConverter.GetBytes(pid).CopyTo(Data, 0)
        BitConverter.GetBytes(species).CopyTo(Data, &H8)
        BitConverter.GetBytes(12345US).CopyTo(Data, &HC)
        BitConverter.GetBytes(54321US).CopyTo(Data, &HE)
        For Slot As Integer = 0 To 3
            BitConverter.GetBytes(moves(Slot)).CopyTo(Data, &H28 + Slot * 2)
        Next
        ' Bit 31 is set and each IV takes 5 bits in array order: for Pikachu's {31, 30, …} bits
        ' 0-4 hold 31 and bits 5-9 hold 30, so each value must stay within 0-31.
        Dim IVWord As UInteger = 1UI << 31
        For Stat As Integer = 0 To 5
            IVWord = IVWord Or (CUInt(ivs(Stat)) << (Stat * 5))
        Next
        BitConverter.GetBytes(IVWord).CopyTo(Data, &H38)
        Data(&H40) = 2
        Data(&H5F) = 12
        ' Nickname and OT name lie inside the checksummed range, so they must be written before
        ' the sum.
        WriteText(Data, &H48, nickname)
        WriteText(Data, &H68, otName)
        Data(&H8C) = level
        BitConverter.GetBytes(111US).CopyTo(Data, &H90)
        Dim Sum As Integer = 0
        ' The checksum is the 16-bit sum of the 64 little-endian words from 0x08 through 0x87,
        ' stored at offset 6; level and the word at 0x90 lie outside it.
        For i As Integer = &H8 To &H86 Step 2
            Sum = (Sum + BitConverter.ToUInt16(Data, i)) And &HFFFF
        Next
        BitConverter.GetBytes(CUShort(Sum)).CopyTo(Data, 6)
        Return Data
    End Function

    Private Sub WriteText(ByVal data As Byte(), ByVal offset As Integer, ByVal text As String)
        For i As Integer = 0 To text.Length - 1
            Dim C As Char = text(i)
            ' Digits, upper-case and lower-case letters map to consecutive 16-bit codes from
            ' 0x121, 0x12B and 0x145, and anything else, like the space in "Sparky 2", becomes
            ' 0x1DE; for example 'S' gives 0x12B + 18 = 0x13D.
            Dim Code As Integer = If(Char.IsDigit(C), &H121 + AscW(C) - AscW("0"c), If(Char.IsUpper(C), &H12B + AscW(C) - AscW("A"c), If(Char.IsLower(C), &H145 + AscW(C) - AscW("a"c), &H1DE)))
            BitConverter.GetBytes(CUShort(Code)).CopyTo(data, offset + i * 2)
        Next
        ' A 0xFFFF word ends the text, so a nickname must stay within 15 characters to keep its
        ' terminator before the OT name at 0x68.
        BitConverter.GetBytes(&HFFFFUS).CopyTo(data, offset + text.Length * 2)
    End Sub

    Public Function Pikachu() As Byte()
        Return Build(25, &H12345678UI, {31, 30, 29, 28, 27, 26}, {85US, 98US, 0US, 0US}, "Sparky 2", "Ash", 42)
    End Function

    Public Function Mew() As Byte()
        Return Build(151, &H9ABCDEF0UI, {1, 2, 3, 4, 5, 6}, {94US, 0US, 0US, 0US}, "Mew", "Red", 5)
    End Function
End Module
