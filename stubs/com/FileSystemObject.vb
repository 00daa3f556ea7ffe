' Stand-in for the COM class Scripting.FileSystemObject: the drive calls that the parts make,
' done with System.IO.
Namespace Scripting
    <ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject
        Public Function GetDriveName(ByVal path As String) As String
            Return IO.Path.GetPathRoot(path)
        End Function

        Public Function GetDrive(ByVal name As String) As Drive
            Return New Drive(New DriveInfo(name))
        End Function
    End Class

    Public Class Drive
        Private ReadOnly info As DriveInfo
        Friend Sub New(ByVal info As DriveInfo)
            Me.info = info
        End Sub

        Public ReadOnly Property IsReady As Boolean
            Get
                Return info.IsReady
            End Get
        End Property

        ''' <summary>A number that names the volume: a hash of its name, format and size.</summary>
        Public ReadOnly Property SerialNumber As Integer
            Get
                Return (info.Name & "|" & info.DriveFormat & "|" & info.TotalSize).GetHashCode()
            End Get
        End Property
    End Class
End Namespace
