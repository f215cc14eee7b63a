Imports System.Net
Imports System.Net.Sockets
Imports GlobalDistributionServer

Public Class DnsTests

    ''' <summary>
    ''' Builds a DNS query by hand: a 12-byte header with ID AB CD, flags 01 00 and one question,
    ''' then the name as length-prefixed labels. After the labels come a zero terminator, type A (0
    ''' 1) and class IN (0 1).
    ''' </summary>
    Private Shared Function Ask(ByVal name As String) As Byte()
        Dim Query As New List(Of Byte) From {&HAB, &HCD, 1, 0, 0, 1, 0, 0, 0, 0, 0, 0}
        For Each Label In name.Split("."c)
            Query.Add(CByte(Label.Length))
            Query.AddRange(Text.Encoding.ASCII.GetBytes(Label))
        Next
        Query.AddRange(New Byte() {0, 0, 1, 0, 1})
        Using Udp As New UdpClient
            ' Without a timeout Receive would block for good when nothing answers. With it, a
            ' missing answer ends in a SocketException.
            Udp.Client.ReceiveTimeout = 5000
            Udp.Send(Query.ToArray, Query.Count, "127.0.0.1", 53)
            Return Udp.Receive(New IPEndPoint(IPAddress.Any, 0))
        End Using
    End Function

    <Fact>
    Public Sub QueriesAreAnsweredWithTheFakeIPAndLoggedUntilStopped()
        Dim Dns As New DNS_Main With {.fakeIP = "127.0.0.5"}
        Dim Logged As New Concurrent.ConcurrentQueue(Of String)
        AddHandler Dns.Logger, Sub(Message) Logged.Enqueue(Message)
        Dns.Start()
        Try
            Dim Answer As Byte() = Ask("gamestats2.gs.nintendowifi.net")
            Assert.Equal(New Byte() {&HAB, &HCD}, Answer.Take(2))
            ' Byte 7 is the low byte of the answer count, which CreateAnswer sets to 1.
            Assert.Equal(1, Answer(7))
            Assert.Equal(New Byte() {127, 0, 0, 5}, Answer.Skip(Answer.Length - 4))
            ' The listening thread raises the log line only after Send, so the reply can arrive
            ' before the line is queued.
            Threading.Thread.Sleep(200)
            Assert.Contains(Logged, Function(Line) Line.Contains("gamestats2.gs.nintendowifi.net") AndAlso Line.Contains("127.0.0.5"))
            Dns.Stop()
            Assert.Throws(Of SocketException)(Function() Ask("stopped.example"))
            ' Start opens a new socket on port 53 each time, so the server can run again after
            ' Stop.
            Dns.Start()
            Dim Again As Byte() = Ask("again.example")
            Assert.Equal(New Byte() {127, 0, 0, 5}, Again.Skip(Again.Length - 4))
        Finally
            Dns.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub OnlyDottedIPv4AddressesAreValid()
        Dim Dns As New DNS_Main
        Assert.True(Dns.IsIPv4("127.0.0.1"))
        Assert.False(Dns.IsIPv4("1.2.3"))
        Assert.False(Dns.IsIPv4("256.1.1.1"))
        Assert.True(Dns.IsIPv4(Dns.GetExternalIP))
    End Sub
End Class
