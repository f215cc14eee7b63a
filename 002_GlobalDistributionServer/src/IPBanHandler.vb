' Keeps an in-memory list of banned addresses, loaded from banlist.txt beside the running assembly
' when the object is constructed and written back when Dispose is called. Lookups, bans and unbans
' all work on that list under a lock on the list itself. Only dotted IPv4 strings are ever
' reported as banned. After Dispose, the properties and the ban methods throw
' ObjectDisposedException.
Imports System.Reflection
Imports System.IO
Imports System.Text.RegularExpressions

Public Class IPBanHandler

#Region "Properties"
    ''' <summary>
    ''' Holds one entry per file line, which can include duplicates or blank lines from the file.
    ''' The list also serves as the lock object.
    ''' </summary>
    Private IPList As New List(Of String)
    Private Disposed As Boolean = False
    Public ReadOnly Property AssemblyPath As String
        Get
            If Disposed = True Then
                Throw New ObjectDisposedException("IPBanHandler", "This Class has been disposed of!")
            End If

            Return Path.GetDirectoryName([Assembly].GetExecutingAssembly().Location)
        End Get
    End Property

    Public ReadOnly Property BanFile As String
        Get
            If Disposed = True Then
                Throw New ObjectDisposedException("IPBanHandler", "This Class has been disposed of!")
            End If

            Return Path.Combine(AssemblyPath, "banlist.txt")
        End Get
    End Property
#End Region

#Region "Methods"
    Sub New()
        ' Every line of an existing file is loaded, blank ones included. A missing file is created
        ' empty.
        If File.Exists(BanFile) Then
            IPList.AddRange(File.ReadAllLines(BanFile))
        Else
            Using SR As StreamWriter = File.CreateText(BanFile)

            End Using
        End If
    End Sub

    Sub Dispose()
        If File.Exists(BanFile) Then
            File.Delete(BanFile)
        End If

        Using SR As New StreamWriter(BanFile)
            For Each IP As String In IPList
                SR.WriteLine(IP)
            Next
        End Using

        ' Set only after the write, because BanFile itself throws once Disposed is True.
        Disposed = True
    End Sub

    Function IsIPBanned(ByVal IP As String) As Boolean
        If Disposed = True Then
            Throw New ObjectDisposedException("IPBanHandler", "This Class has been disposed of!")
        End If

        ' A string that isn't dotted IPv4 returns False without scanning. BanIP therefore adds
        ' such a string each time it is called, and UnBanIP never removes it.
        If IsIPv4(IP) Then
            SyncLock IPList
                For i = IPList.Count - 1 To 0 Step -1
                    If IPList(i) = IP Then
                        Return True
                    End If
                Next
            End SyncLock
        End If

        Return False
    End Function

    Sub BanIP(ByVal IP As String)
        If Disposed = True Then
            Throw New ObjectDisposedException("IPBanHandler", "This Class has been disposed of!")
        End If

        If IsIPBanned(IP) = False Then
            SyncLock IPList
                IPList.Add(IP)
            End SyncLock
        End If
    End Sub

    Sub UnBanIP(ByVal IP As String)
        If Disposed = True Then
            Throw New ObjectDisposedException("IPBanHandler", "This Class has been disposed of!")
        End If

        If IsIPBanned(IP) Then
            SyncLock IPList
                ' Walking backwards lets RemoveAt drop every duplicate without skipping the entry
                ' that shifts into the freed index.
                For i = IPList.Count - 1 To 0 Step -1
                    If IPList(i) = IP Then
                        IPList.RemoveAt(i)
                    End If
                Next
            End SyncLock
        End If
    End Sub

    Friend Shared Function IsIPv4(ByVal ip As String) As Boolean
        Return New Regex("^(25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)\.(25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)\.(25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)\.(25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)$").IsMatch(ip)
    End Function
#End Region

End Class
