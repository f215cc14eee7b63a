''' <summary>
''' An HTTP request as the GTS reads it: action is the requested .asp file's name without its
''' extension, and getvars holds the query parameters by name.
''' </summary>
Public Class Request
    Public action As String
    Public getvars As New Dictionary(Of String, String)
    Private ReadOnly Text As String

    Public Sub New(ByVal text As String)
        Me.Text = text
        ' The request line reads "GET /pokemondpds/worldexchange/info.asp?pid=1 HTTP/1.1".
        Dim Target As String() = text.Split(" "c)(1).Split(New Char() {"?"c}, 2)
        action = IO.Path.GetFileNameWithoutExtension(Target(0))
        If Target.Length > 1 Then
            For Each Pair As String In Target(1).Split("&"c)
                Dim NameValue As String() = Pair.Split(New Char() {"="c}, 2)
                getvars(NameValue(0)) = If(NameValue.Length > 1, NameValue(1), String.Empty)
            Next
        End If
    End Sub

    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class
