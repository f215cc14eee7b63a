Imports System.IO
Imports System.Reflection

Public Class ReservationHandler

    Public ReadOnly Property AssemblyPath As String
        Get
            Return Path.GetDirectoryName([Assembly].GetExecutingAssembly().Location)
        End Get
    End Property

    Public ReadOnly Property RequestFilePath As String
        Get
            Return Path.Combine(AssemblyPath, "UserRequests")
        End Get
    End Property


    Public Function CheckForReservation(ByVal IP As String) As Boolean

        ' Directory.GetFiles throws if the UserRequests folder does not exist, and nothing here
        ' creates it.
        Dim RequestFiles As String() = Directory.GetFiles(RequestFilePath, "*.txt")

        For i = 0 To RequestFiles.Length - 1
            Dim file As String = RequestFiles(i)
            If Path.GetFileNameWithoutExtension(file) = IP Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Function ReturnReservationFile(ByVal IP As String) As String

        Dim RequestFiles As String() = Directory.GetFiles(RequestFilePath, "*.txt")

        For i = 0 To RequestFiles.Length - 1
            Dim file As String = RequestFiles(i)
            If Path.GetFileNameWithoutExtension(file) = IP Then
                Return file
            End If
        Next
        ' String.Empty means no reservation file exists for this IP.
        Return String.Empty
    End Function

    Public Function CreateReservation(ByVal IP As String, ByVal ID As String) As Boolean

        If CheckForReservation(IP) = False Then
            Using SR As New StreamWriter(Path.Combine(RequestFilePath, String.Format("{0}.txt", IP)))
                SR.WriteLine(ID)
            End Using
            Return True
        Else
            Return False
        End If
    End Function

    Public Function RemoveReservation(ByVal IP As String) As Boolean
        If CheckForReservation(IP) Then
            Dim filePath = Path.Combine(RequestFilePath, String.Format("{0}.txt", IP))
            ' Returns True only when the file at the rebuilt path is actually deleted.
            If File.Exists(filePath) Then
                File.Delete(filePath)
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function
End Class
