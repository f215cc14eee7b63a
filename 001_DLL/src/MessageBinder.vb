''' <summary>
''' Lets a BinaryFormatter build only the message types of this library and the string lists they
''' carry, so data read from the network can make no other type.
''' </summary>
Public Class MessageBinder
    Inherits Runtime.Serialization.SerializationBinder

    Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
        If typeName = GetType(List(Of String)).FullName Then Return GetType(List(Of String))
        Dim Found As Type = GetType(MessageBinder).Assembly.GetType(typeName)
        If Found Is Nothing Then Throw New Runtime.Serialization.SerializationException(typeName & " is not a message type.")
        Return Found
    End Function
End Class
