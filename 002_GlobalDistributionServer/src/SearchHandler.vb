' Keeps the list of index text files that other classes search by name or ID. The constructor
' creates the two upload folders when they are absent, requires TextFiles and PokemonFiles to
' exist, and loads the list. Refresh rebuilds the list after new files are written. Each search
' opens every listed file through PokemonTextReader while holding the lock, so one missing file
' makes the whole call throw.
Imports System.IO
Imports System.Reflection

''' <summary>
''' Holds the index text files from CustomTextFiles and TextFiles, with all folders relative to the
''' running assembly. TextFileList is the lock object for every access to the list.
''' </summary>
Public Class SearchHandler
    Private TextFileList As New List(Of String)

    ''' <summary>
    ''' Every folder property is rebuilt from this directory on each read, so the folders follow the
    ''' program's location rather than the working directory.
    ''' </summary>
    ReadOnly Property AssemblyPath As String
        Get
            Return Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        End Get
    End Property
    ReadOnly Property CustomTextFiles As String
        Get
            Return Path.Combine(AssemblyPath, "CustomTextFiles")
        End Get
    End Property
    ReadOnly Property CustomPokemonFiles As String
        Get
            Return Path.Combine(AssemblyPath, "UploadedFiles")
        End Get
    End Property
    ReadOnly Property TextFiles As String
        Get
            Return Path.Combine(AssemblyPath, "TextFiles")
        End Get
    End Property
    ReadOnly Property PokemonFiles As String
        Get
            Return Path.Combine(AssemblyPath, "PokemonFiles")
        End Get
    End Property

    Public Sub New()
        If Not Directory.Exists(CustomPokemonFiles) Then
            Directory.CreateDirectory(CustomPokemonFiles)
        End If

        If Not Directory.Exists(CustomTextFiles) Then
            Directory.CreateDirectory(CustomTextFiles)
        End If

        ' Only the two upload folders are created here; the other two must already exist, or
        ' construction throws.
        If Not Directory.Exists(TextFiles) OrElse Not Directory.Exists(PokemonFiles) Then
            Dim ex As New GlobalDistributionException(Environment.StackTrace)
            ex.Origin = "SearchEngine.SearchHandler.New()"
            Throw ex
        Else
            ' Custom upload entries are added first, here and in Refresh, so searches list them
            ' ahead of the TextFiles entries.
            TextFileList.AddRange(Directory.GetFiles(CustomTextFiles, "*.txt"))
            TextFileList.AddRange(Directory.GetFiles(TextFiles, "*.txt"))
        End If
    End Sub

    ''' <summary>
    ''' Matches with case-sensitive Contains after trimming the filter. Names written by
    ''' PokemonHandler are lowercase, so Pika misses pikachu, and an empty filter returns every
    ''' entry as Name|ID|UploaderIP|InternalName.
    ''' </summary>
    Public Function ReturnFilteredList(ByVal FilterName As String) As List(Of String)
        Dim ReturnList As New List(Of String)

        SyncLock TextFileList
            For Each Pokemon As String In TextFileList
                Dim ReaderObject As New PokemonTextReader(Pokemon)

                If ReaderObject.Name.Contains(FilterName.Trim) Then
                    ReturnList.Add(String.Format("{0}|{1}|{2}|{3}", ReaderObject.Name, ReaderObject.ID, ReaderObject.UploaderIP, ReaderObject.InternalName))
                End If
            Next
        End SyncLock

        Return ReturnList
    End Function
    Public Function ReturnUnfilteredList() As List(Of String)
        Dim ReturnList As New List(Of String)

        SyncLock TextFileList
            For Each Pokemon As String In TextFileList
                Dim ReaderObject As New PokemonTextReader(Pokemon)

                ReturnList.Add(String.Format("{0}|{1}|{2}|{3}", ReaderObject.Name, ReaderObject.ID, ReaderObject.UploaderIP, ReaderObject.InternalName))
            Next
        End SyncLock

        Return ReturnList
    End Function

    ''' <summary>
    ''' Compares only the file name without .txt to the ID, relying on text files being named after
    ''' their ID, and opens no files.
    ''' </summary>
    Public Function CheckForExistingPokemon(ByVal ID As String) As Boolean
        SyncLock TextFileList
            For Each Pokemon As String In TextFileList
                If Path.GetFileNameWithoutExtension(Pokemon) = ID Then Return True
            Next
        End SyncLock

        Return False
    End Function
    ''' <summary>
    ''' Unlike CheckForExistingPokemon, this opens each file and compares its stored ID line; it
    ''' returns the text file's path, or an empty string when nothing matches.
    ''' </summary>
    Public Function ReturnFilePath(ByVal ID As String) As String
        SyncLock TextFileList
            For Each Pokemon As String In TextFileList
                If New PokemonTextReader(Pokemon).ID = ID Then Return Pokemon
            Next
        End SyncLock

        Return String.Empty
    End Function

    ''' <summary>
    ''' Clearing and reloading inside one lock keeps searches from seeing a half-built list.
    ''' </summary>
    Public Sub Refresh()
        SyncLock TextFileList
            TextFileList.Clear()

            TextFileList.AddRange(Directory.GetFiles(CustomTextFiles, "*.txt"))
            TextFileList.AddRange(Directory.GetFiles(TextFiles, "*.txt"))
        End SyncLock
    End Sub

    Public Function ReturnCount() As Integer
        Return TextFileList.Count
    End Function
End Class
