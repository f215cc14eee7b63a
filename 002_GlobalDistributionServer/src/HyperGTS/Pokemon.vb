Namespace HyperGTS
    ''' <summary>
    ''' Gen 4 .pkm encryption as the GTS sends and receives Pokemon, and the species names by
    ''' national number (read from species.txt beside the assembly).
    ''' </summary>
    Public Class Pokemon
        Public Shared dPKMSpecies As New Dictionary(Of Integer, String)

        Public Shared Sub InitializeDictionaries()
            SyncLock dPKMSpecies
                If dPKMSpecies.Count > 0 Then Exit Sub
                Dim Names As String() = IO.File.ReadAllLines(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Pokemon).Assembly.Location), "species.txt"))
                For Number As Integer = 0 To Names.Length - 1
                    dPKMSpecies(Number) = Names(Number)
                Next
            End SyncLock
        End Sub

        Public Shared Function EncryptPokemon(ByVal data As Byte()) As Byte()
            Return Crypt(data, True)
        End Function

        Public Shared Function DecryptPokemon(ByVal data As Byte()) As Byte()
            Return Crypt(data, False)
        End Function

        ''' <summary>
        ''' The blocks A-D (0x08-0x87) are shuffled by the PID and XORed with the PRNG seeded by the
        ''' checksum at 0x06; the party part (0x88-0xEB), where there is one, with the PRNG seeded by
        ''' the PID.
        ''' </summary>
        Private Shared Function Crypt(ByVal data As Byte(), ByVal encrypt As Boolean) As Byte()
            Dim Result As Byte() = data.Clone
            Dim PID As UInteger = BitConverter.ToUInt32(Result, 0)
            Dim Checksum As UShort = BitConverter.ToUInt16(Result, 6)
            If Not encrypt Then XorWords(Result, &H8, &H88, Checksum)
            Dim Blocks As Byte() = Result.Clone
            Dim Order As Integer() = BlockOrder(CInt((PID >> 13) And 31UI) Mod 24)
            For Position As Integer = 0 To 3
                If encrypt Then
                    Array.Copy(Blocks, &H8 + Order(Position) * 32, Result, &H8 + Position * 32, 32)
                Else
                    Array.Copy(Blocks, &H8 + Position * 32, Result, &H8 + Order(Position) * 32, 32)
                End If
            Next
            If encrypt Then XorWords(Result, &H8, &H88, Checksum)
            If Result.Length >= &HEC Then XorWords(Result, &H88, &HEC, PID)
            Return Result
        End Function

        ''' <summary>
        ''' Stored position i holds block Order(i): the index-th of the 24 orders of ABCD, taken
        ''' alphabetically.
        ''' </summary>
        Private Shared Function BlockOrder(ByVal index As Integer) As Integer()
            Dim Blocks As New List(Of Integer) From {0, 1, 2, 3}
            Dim Order(3) As Integer
            For Position As Integer = 0 To 3
                Dim Orders As Integer = {6, 2, 1, 1}(Position)
                Order(Position) = Blocks(index \ Orders)
                Blocks.RemoveAt(index \ Orders)
                index = index Mod Orders
            Next
            Return Order
        End Function

        ''' <summary>
        ''' XORs each word with the high half of x = x * &amp;H41C64E6D + &amp;H6073.
        ''' </summary>
        Private Shared Sub XorWords(ByVal data As Byte(), ByVal start As Integer, ByVal finish As Integer, ByVal seed As UInteger)
            Dim X As ULong = seed
            For i As Integer = start To finish - 2 Step 2
                X = (X * &H41C64E6DUL + &H6073UL) And &HFFFFFFFFUL
                Dim Word As Integer = BitConverter.ToUInt16(data, i) Xor CInt(X >> 16)
                data(i) = CByte(Word And &HFF)
                data(i + 1) = CByte(Word >> 8)
            Next
        End Sub
    End Class
End Namespace
