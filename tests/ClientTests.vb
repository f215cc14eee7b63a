''' <summary>
''' Checks three parts of the client program: the code MainForm makes from a trainer name and a
''' password, that BackendClass raises ConnectionFailed when the server sends an object that is no
''' message, and how clsListviewSorter orders column text. The connection test plays the server
''' itself on a loopback listener opened on port 0, so the system picks a free port, which is read
''' back from LocalEndpoint before the client is built. The sorter tests go through Sorted, which
''' puts each value in the second column of a ListViewItem and sorts on column 1.
''' </summary>
Public Class ClientTests

    <Fact>
    Public Sub GenerateCodeIsSevenHexCharactersThatDependOnThePassword()
        Using Form As New GDS.MainForm
            ' Only the password differs between the two calls, so the two expected codes show that
            ' it feeds the result.
            Assert.Equal("e654859", Form.GenerateCode("trainer", "secret1"))
            Assert.Equal("e5d3659", Form.GenerateCode("trainer", "secret2"))
        End Using
    End Sub

    <Fact>
    Public Sub AnObjectThatIsNoMessageFailsTheConnection()
        Dim Listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Listener.Start()
        Dim Client As New GDS.BackendClass("127.0.0.1", CType(Listener.LocalEndpoint, Net.IPEndPoint).Port)
        Dim Failed As New Threading.ManualResetEventSlim
        AddHandler Client.ConnectionFailed, Sub(Sender, Ex) Failed.Set()
        Client.Begin()
        Using Server As Net.Sockets.TcpClient = Listener.AcceptTcpClient
            ' The client may close the connection before the whole object is written.
            Try
                ' Version serializes with BinaryFormatter but is no message type: MessageBinder
                ' finds no type of that name in the message assembly. The client is expected to
                ' report the failure within five seconds.
                Call New Runtime.Serialization.Formatters.Binary.BinaryFormatter().Serialize(Server.GetStream, New Version(1, 2))
            Catch ex As IO.IOException
            End Try
            Assert.True(Failed.Wait(5000))
        End Using
        Listener.Stop()
    End Sub

    Private Function Sorted(ByVal Order As SortOrder, ParamArray Values As String()) As String()
        Dim Items As New List(Of ListViewItem)
        For Each Value In Values
            Items.Add(New ListViewItem(New String() {"row", Value}))
        Next
        Dim Sorter As New GDS.clsListviewSorter(1, Order)
        ' List.Sort takes a Comparison delegate, so the lambda hands each pair to the sorter's
        ' Compare.
        Items.Sort(Function(x, y) Sorter.Compare(x, y))
        Return Items.Select(Function(i) i.SubItems(1).Text).ToArray
    End Function

    <Fact>
    Public Sub SorterOrdersNumbersByValue()
        Assert.Equal({"2", "10", "100"}, Sorted(SortOrder.Ascending, "10", "100", "2"))
        Assert.Equal({"100", "10", "2"}, Sorted(SortOrder.Descending, "10", "100", "2"))
    End Sub

    <Fact>
    Public Sub SorterOrdersDatesByTime()
        Assert.Equal({"2019-12-31", "2020-01-15", "2020-02-01"}, Sorted(SortOrder.Ascending, "2020-02-01", "2019-12-31", "2020-01-15"))
    End Sub

    <Fact>
    Public Sub SorterOrdersOtherTextAlphabeticallyAndMixedAsText()
        ' Mixed with words, "10" is compared as text and comes before the letters. Descending
        ' gives exactly the reverse order.
        Assert.Equal({"10", "Abra", "bulbasaur"}, Sorted(SortOrder.Ascending, "bulbasaur", "Abra", "10"))
        Assert.Equal({"bulbasaur", "Abra", "10"}, Sorted(SortOrder.Descending, "bulbasaur", "Abra", "10"))
    End Sub
End Class
