' Stand-in for the Windows Script Host COM library (not available here): only the members that
' SNManager calls, listing this machine's drives through System.IO.DriveInfo.
Namespace Global.IWshRuntimeLibrary
    Public Interface IDrive
        ReadOnly Property IsReady() As Boolean
        ReadOnly Property DriveLetter() As String
        ReadOnly Property SerialNumber() As Integer
        ReadOnly Property TotalSize() As Object
    End Interface

    Public Class Drive
        Implements IDrive
        Private _Info As System.IO.DriveInfo
        Sub New(ByVal Info As System.IO.DriveInfo)
            _Info = Info
        End Sub
        Public ReadOnly Property IsReady() As Boolean Implements IDrive.IsReady
            Get
                Return _Info.IsReady
            End Get
        End Property
        Public ReadOnly Property DriveLetter() As String Implements IDrive.DriveLetter
            Get
                Return _Info.Name.TrimStart("/"c).TrimEnd(":"c, "\"c, "/"c).ToUpper
            End Get
        End Property
        Public ReadOnly Property SerialNumber() As Integer Implements IDrive.SerialNumber
            Get
                ' Real Windows Script Host gives the volume's serial number here; this stub gives
                ' a hash of the drive's name instead.
                Return _Info.Name.GetHashCode
            End Get
        End Property
        Public ReadOnly Property TotalSize() As Object Implements IDrive.TotalSize
            Get
                Return CDbl(_Info.TotalSize)
            End Get
        End Property
    End Class

    Public Class Drives
        Implements IEnumerable
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim List As New ArrayList
            For Each Info As System.IO.DriveInfo In System.IO.DriveInfo.GetDrives
                List.Add(New Drive(Info))
            Next
            Return List.GetEnumerator
        End Function
    End Class

    Public Interface IFileSystem3
        ReadOnly Property Drives() As Drives
    End Interface

    Public Class FileSystemObject
        Implements IFileSystem3
        Public ReadOnly Property Drives() As Drives Implements IFileSystem3.Drives
            Get
                Return New Drives
            End Get
        End Property
    End Class
End Namespace
