''' <summary>
''' The GTS's answer: ToString gives the whole HTTP 200 response around the body.
''' </summary>
Public Class Response
    Private ReadOnly Body As String

    Public Sub New(ByVal body As String)
        Me.Body = body
    End Sub

    Public Overrides Function ToString() As String
        Return String.Format("HTTP/1.1 200 OK{0}Content-Type: text/html{0}Content-Length: {1}{0}Connection: close{0}{0}{2}", vbCrLf, Body.Length, Body)
    End Function
End Class
