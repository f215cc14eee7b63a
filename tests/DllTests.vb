Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Public Class DllTests

    <Fact>
    Public Sub ReplyCodesReadAsTheClientComparesThem()
        Dim Codes As New List(Of String)
        For Each Code In {DLL.MessageStructure.Messages.ApprovedReservation, DLL.MessageStructure.Messages.AlreadyReserved,
                          DLL.MessageStructure.Messages.AcceptedPokemon, DLL.MessageStructure.Messages.RejectedPokemon}
            ' Each enum value is read back through the Message property. The client compares
            ' replies as these strings: "0" and "1" answer a reservation, "2" and "3" an upload.
            Codes.Add(New DLL.MessageStructure With {.Message = Code}.Message)
        Next
        Assert.Equal({"0", "1", "2", "3"}, Codes)
    End Sub

    <Fact>
    Public Sub InformationSurvivesASerializationRoundTrip()
        Dim Sent As New DLL.Information With {.Name = "Pikachu", .Level = 50, .Moves = New List(Of String) From {"Thunder", "None", "None", "None"},
                                              .PkmIV = New DLL.Information.IV With {.Speed = "31"}}
        Dim Received As DLL.Information
        Using Stream As New MemoryStream
            ' Both ends use MessageBinder, so the round trip also shows that BindToType resolves
            ' Information, its nested IV type and the List(Of String) in Moves. That list is the
            ' one type it binds from outside the message assembly.
            Dim Formatter As New BinaryFormatter With {.Binder = New DLL.MessageBinder}
            Formatter.Serialize(Stream, Sent)
            Stream.Position = 0
            Received = Formatter.Deserialize(Stream)
        End Using
        Assert.Equal("Pikachu", Received.Name)
        Assert.Equal(50, Received.Level)
        Assert.Equal(Sent.Moves, Received.Moves)
        Assert.Equal("31", Received.PkmIV.Speed)
    End Sub

    <Fact>
    Public Sub RequestOptionTravelsWithTheRequest()
        Dim Received As DLL.RequestPokemonInformation
        Using Stream As New MemoryStream
            Dim Formatter As New BinaryFormatter With {.Binder = New DLL.MessageBinder}
            ' KeyOption chooses the kind of reply: in GdsTests UI gets Information and DP gets the
            ' raw PokemonData, so an option lost in transit would change the answer.
            Formatter.Serialize(Stream, New DLL.RequestPokemonInformation With {.ID = "abc", .KeyOption = DLL.RequestPokemonInformation.Options.DP})
            Stream.Position = 0
            Received = Formatter.Deserialize(Stream)
        End Using
        Assert.Equal(DLL.RequestPokemonInformation.Options.DP, Received.KeyOption)
    End Sub
End Class
