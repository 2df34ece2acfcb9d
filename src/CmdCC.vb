''' <summary>
''' Looks up command objects in one shared keyed Collection, by string key or by integer code, and
''' falls back to the entry stored under "NULL" when nothing matches, so that entry must exist.
''' FindInCM tests a key without the fallback.
''' </summary>
Public Module CmdCC
    Private CMCollection As Collection

    Public ReadOnly Property CM(ByVal CmdStr As String) As ClassCMD
        Get
            Try
                ' A missing key makes the Collection indexer throw, which selects the fallback.
                CM = CMCollection(CmdStr)
            Catch ex As Exception
                CM = CMCollection("NULL")
            End Try

        End Get
    End Property

    Public ReadOnly Property CM(ByVal CmdCode As Integer) As ClassCMD
        Get
            Try
                For Each CCMD As ClassCMD In CMCollection
                    ' The first entry in collection order with a matching CodeNum wins, so
                    ' duplicate codes resolve to the earlier item.
                    If CmdCode = CCMD.CodeNum Then
                        CM = CCMD
                        Exit Property
                    End If
                Next
            Catch ex As Exception
            End Try

            CM = CMCollection("NULL")
        End Get

    End Property

    Public ReadOnly Property AllCMDColl() As Collection
        Get
            Return CMCollection
        End Get
    End Property

    Public ReadOnly Property FindInCM(ByVal CmdStr As String) As Boolean
        Get
            Dim FineCM As ClassCMD
            Try
                FineCM = CMCollection(CmdStr)
                FindInCM = True
            Catch ex As Exception
                FindInCM = False
            End Try

        End Get
    End Property
End Module
