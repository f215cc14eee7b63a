' Reads one index text file as five lines in a fixed order: name, ID, data path, uploader IP and
' internal name. This is the same order PokemonHandler writes them. The values are read once in
' the constructor and exposed through read-only properties, and ReturnPokemonData copies them into
' a PokemonInformation structure.
Imports System.IO

Public Class PokemonTextReader

    Public Structure PokemonInformation
        Public Property Name As String
        Public Property ID As String
        Public Property Path As String
        Public Property IP As String
        Public Property IName As String
    End Structure

    Private _Name As String
    Private _ID As String
    Private _Path As String
    Private _IP As String
    Private _IName As String

    Public ReadOnly Property Name As String
        Get
            Return _Name
        End Get
    End Property
    Public ReadOnly Property ID As String
        Get
            Return _ID
        End Get
    End Property
    Public ReadOnly Property Path As String
        Get
            Return _Path
        End Get
    End Property
    Public ReadOnly Property UploaderIP As String
        Get
            Return _IP
        End Get
    End Property
    Public ReadOnly Property InternalName As String
        Get
            Return _IName
        End Get
    End Property

    ''' <summary>
    ''' A missing file throws GlobalDistributionException; a file with fewer than five lines leaves
    ''' the later fields Nothing, since ReadLine returns Nothing at the end of the stream.
    ''' </summary>
    Public Sub New(ByVal file As String)
        If IO.File.Exists(file) Then
            Using stream As New StreamReader(file)
                _Name = stream.ReadLine
                _ID = stream.ReadLine
                _Path = stream.ReadLine
                _IP = stream.ReadLine
                _IName = stream.ReadLine
            End Using
        Else
            Dim ex As New GlobalDistributionException(Environment.StackTrace)
            ex.Origin = "Pokemon.PokemonTextReader.New()"
            Throw ex
        End If
    End Sub

    ''' <summary>
    ''' UploaderIP fills the IP member and InternalName fills IName.
    ''' </summary>
    Public Function ReturnPokemonData() As PokemonInformation
        Return New PokemonInformation With {
            .Name = Name,
            .ID = ID,
            .Path = Path,
            .IP = UploaderIP,
            .IName = InternalName
        }
    End Function
End Class
