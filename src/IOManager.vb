''' <summary>
''' Stands for the configuration file that CFGFileManager reads and writes.
''' </summary>
Public Class IOManager
    Private _FileName As String
    Sub New(ByVal FileName As String)
        _FileName = FileName
    End Sub
    Public ReadOnly Property FileExist() As Boolean
        Get
            Return System.IO.File.Exists(_FileName)
        End Get
    End Property
End Class
