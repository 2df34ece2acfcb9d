''' <summary>
''' Records one operation on a control network, holding its kind (none, add, remove or change), an
''' index, and optionally a network taken through Clone when the record is built, all exposed
''' read-only.
''' </summary>
Public Class NetworkOpeaInfo

    Public Enum OpeaKind
        Null
        Add
        Remove
        Change
    End Enum

    Private sIndex As Integer
    Private sOpea As OpeaKind

    Private sOldNetwork As ControlNetwork

    Public ReadOnly Property Index() As Integer
        Get
            Return sIndex
        End Get
    End Property

    Public ReadOnly Property OldNetwork() As ControlNetwork
        Get
            Return sOldNetwork
        End Get
    End Property

    Public ReadOnly Property Opea() As OpeaKind
        Get
            Return sOpea
        End Get
    End Property

    Public Sub New(ByVal iOpea As OpeaKind, Optional ByVal iIndex As Integer = 0, Optional ByVal iOldNetwork As ControlNetwork = Nothing)
        ' When no network is passed, OldNetwork stays Nothing; Index defaults to 0.
        If iOldNetwork IsNot Nothing Then
            sOldNetwork = iOldNetwork.Clone
        End If
        sIndex = iIndex
        sOpea = iOpea
    End Sub
End Class
