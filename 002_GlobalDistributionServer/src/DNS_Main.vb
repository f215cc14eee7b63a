Imports System.Net
Imports System.Net.Sockets
Imports System.Net.NetworkInformation

''' <summary>
''' The fake DNS: while it runs, every query on UDP port 53 is answered with fakeIP, so a DS that
''' uses this machine as its DNS server reaches the GTS here.
''' </summary>
Public Class DNS_Main
    Public fakeIP As String = String.Empty
    Private Server As UdpClient

    Public Event Logger(ByVal message As String)

    Public ReadOnly Property Version() As Version
        Get
            Return New Version(1, 0, 0, 0)
        End Get
    End Property

    Public Sub Start()
        Server = New UdpClient(New IPEndPoint(IPAddress.Any, 53))
        Dim Listening As New Threading.Thread(AddressOf ListeningThread) With {.IsBackground = True}
        Listening.Start(Server)
        Log(String.Format("DNS started, every name now points to {0}.", fakeIP))
    End Sub

    Public Sub [Stop]()
        If Server IsNot Nothing Then Server.Close()
    End Sub

    ''' <summary>
    ''' Ends when Stop closes the socket.
    ''' </summary>
    Private Sub ListeningThread(ByVal socket As Object)
        Dim Udp As UdpClient = socket
        Try
            Do
                Dim Client As New IPEndPoint(IPAddress.Any, 0)
                Dim Query As Byte() = Udp.Receive(Client)
                Dim Name As String = String.Empty
                Dim Answer As Byte() = CreateAnswer(Query, Name)
                Udp.Send(Answer, Answer.Length, Client)
                Log(String.Format("{0} asked for {1}, answered {2}", Client.Address, Name, fakeIP))
            Loop
        Catch ex As ObjectDisposedException
        Catch ex As SocketException
        End Try
    End Sub

    ''' <summary>
    ''' The answer echoes the query's ID and question and holds one A record (60 seconds) that points
    ''' to fakeIP through the question's name.
    ''' </summary>
    Private Function CreateAnswer(ByVal query As Byte(), ByRef name As String) As Byte()
        Dim Position As Integer = 12
        Dim Labels As New List(Of String)
        Do While query(Position) <> 0
            Labels.Add(Text.Encoding.ASCII.GetString(query, Position + 1, query(Position)))
            Position += query(Position) + 1
        Loop
        name = String.Join(".", Labels)
        Dim QuestionEnd As Integer = Position + 5

        Dim Answer As New List(Of Byte)
        Answer.AddRange(New Byte() {query(0), query(1), &H81, &H80, 0, 1, 0, 1, 0, 0, 0, 0})
        Answer.AddRange(query.Skip(12).Take(QuestionEnd - 12))
        Answer.AddRange(New Byte() {&HC0, &HC, 0, 1, 0, 1, 0, 0, 0, 60, 0, 4})
        Answer.AddRange(IPAddress.Parse(fakeIP).GetAddressBytes)
        Return Answer.ToArray
    End Function

    ''' <summary>
    ''' This machine's own IPv4 address: the first one, not loopback, of an interface that is up.
    ''' </summary>
    Public Function GetExternalIP() As String
        For Each Adapter As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces
            If Adapter.OperationalStatus = OperationalStatus.Up Then
                For Each Address As UnicastIPAddressInformation In Adapter.GetIPProperties.UnicastAddresses
                    If Address.Address.AddressFamily = AddressFamily.InterNetwork AndAlso Not IPAddress.IsLoopback(Address.Address) Then Return Address.Address.ToString
                Next
            End If
        Next
        Return "127.0.0.1"
    End Function

    Public Function IsIPv4(ByVal ip As String) As Boolean
        Return IPBanHandler.IsIPv4(ip)
    End Function

    Private Sub Log(ByVal message As String)
        RaiseEvent Logger(message)
    End Sub
End Class
