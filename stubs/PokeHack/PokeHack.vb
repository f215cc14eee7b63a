' Stand-in for the PokeHack library, which no registry serves: tells encrypted Gen 4 .pkm data
' from plain data and decrypts it, for the members this project calls.
Public Class PokeHack

    ' Plain data holds at 0x06 the sum of its words 0x08-0x87; encrypted data does not.
    Public Shared Function IsEncrypted(ByVal pokemon As Pokemon) As Boolean
        Dim Data As Byte() = pokemon.GetRawData
        Dim Sum As Integer = 0
        For i As Integer = &H8 To &H86 Step 2
            Sum = (Sum + BitConverter.ToUInt16(Data, i)) And &HFFFF
        Next
        Return Sum <> BitConverter.ToUInt16(Data, 6)
    End Function

    ' Takes a 136-byte box file, a 236-byte party file or a longer buffer whose first 236 bytes
    ' are the file.
    Public Shared Function Decrypt(ByVal data As Byte()) As Pokemon
        Dim Plain(If(data.Length >= &HEC, &HEC, &H88) - 1) As Byte
        Array.Copy(data, Plain, Plain.Length)
        Dim PID As UInteger = BitConverter.ToUInt32(Plain, 0)
        Crypt(Plain, &H8, &H88, BitConverter.ToUInt16(Plain, 6))
        Dim Shuffled As Byte() = Plain.Clone
        Dim Order As Integer() = BlockOrder(CInt((PID >> 13) And 31UI) Mod 24)
        For Position As Integer = 0 To 3
            Array.Copy(Shuffled, &H8 + Position * 32, Plain, &H8 + Order(Position) * 32, 32)
        Next
        If Plain.Length = &HEC Then Crypt(Plain, &H88, &HEC, PID)
        Return New Pokemon(Plain)
    End Function

    ' The blocks A-D stand in stored position i as block Order(i): the index-th of the 24
    ' orders of ABCD in alphabetical order.
    Private Shared Function BlockOrder(ByVal index As Integer) As Integer()
        Dim Left As New List(Of Integer) From {0, 1, 2, 3}
        Dim Order(3) As Integer
        For Position As Integer = 0 To 3
            Dim Size As Integer = {6, 2, 1, 1}(Position)
            Order(Position) = Left(index \ Size)
            Left.RemoveAt(index \ Size)
            index = index Mod Size
        Next
        Return Order
    End Function

    Private Shared Sub Crypt(ByVal data As Byte(), ByVal start As Integer, ByVal finish As Integer, ByVal seed As UInteger)
        Dim Random As ULong = seed
        For i As Integer = start To finish - 2 Step 2
            Random = (Random * &H41C64E6DUL + &H6073UL) And &HFFFFFFFFUL
            Dim Word As Integer = BitConverter.ToUInt16(data, i) Xor CInt(Random >> 16)
            data(i) = CByte(Word And &HFF)
            data(i + 1) = CByte(Word >> 8)
        Next
    End Sub
End Class
