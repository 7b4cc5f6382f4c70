' Stand-in for the COM library IWshRuntimeLibrary (Windows Script Host), which can't be had here:
' the drives and their free space, worked out from System.IO.DriveInfo. A drive's letter is the
' first character of its root, which is "/" on Linux.
Imports System.Collections.Generic
Imports System.IO

Namespace IWshRuntimeLibrary

    Public Class FileSystemObject
        Public ReadOnly Property Drives As Drives
            Get
                Drives = New Drives
                For Each info As DriveInfo In DriveInfo.GetDrives()
                    Drives.Add(New Drive(info))
                Next
            End Get
        End Property
    End Class

    Public Class Drives
        Inherits List(Of Drive)
    End Class

    Public Class Drive
        Private ReadOnly Info As DriveInfo

        Friend Sub New(ByVal info As DriveInfo)
            Me.Info = info
        End Sub

        Public ReadOnly Property DriveLetter As String
            Get
                Return Info.Name.Substring(0, 1)
            End Get
        End Property

        Public ReadOnly Property FreeSpace As Long
            Get
                Return Info.AvailableFreeSpace
            End Get
        End Property
    End Class

End Namespace
