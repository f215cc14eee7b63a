''' <summary>
''' Builds random strings from 62 letters and digits and records each result, so the same instance
''' never returns a string it has already returned.
''' </summary>
Public Class RandomStringMaker

    Private ListChars As List(Of String) = New List(Of String)(New String() {"a", "b", "c", "d", "e", "f", "g", "h", "i", "j", "k", "l", "m", "n", "o", "p", "q", "r", "s", "t", "u", "v", "w", "x", "y", "z", "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z", "0", "1", "2", "3", "4", "5", "6", "7", "8", "9"})
    Private History As List(Of String) = New List(Of String)

    Public Function GenerateString(ByVal length As Integer) As String
        Dim NewRandomizer As New Random
        Dim Result As New Text.StringBuilder

        If length > 0 Then
            Result.Append(ListChars(NewRandomizer.Next(0, ListChars.Count)))

            ' A first pick already in History is extended rather than redrawn: for length 5 the
            ' string reaches 5 characters, and a repeat appends 4 more to make 9; for length 1, a
            ' repeat gives 2.
            Do While History.Contains(Result.ToString) OrElse Result.Length < length
                For i As Integer = 1 To Math.Max(length - 1, 1)
                    Result.Append(ListChars(NewRandomizer.Next(0, ListChars.Count)))
                Next
            Loop

            History.Add(Result.ToString)
            Return Result.ToString
        Else
            Return String.Empty
        End If
    End Function
End Class
