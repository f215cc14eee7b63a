Namespace HyperGTS
    ''' <summary>
    ''' The keystream of the GTS's data: seed = (seed * &amp;H45 + &amp;H1111) And &amp;H7FFFFFFF, and
    ''' each number is bits 16-23 of the new seed.
    ''' </summary>
    Public Class GTS_PRNG
        Private Seed As ULong

        Public Sub New(ByVal seed As UInteger)
            Me.Seed = seed
        End Sub

        Public Function NextNum() As Integer
            Seed = (Seed * &H45UL + &H1111UL) And &H7FFFFFFFUL
            Return CInt((Seed >> 16) And &HFFUL)
        End Function
    End Class
End Namespace
