''' <summary>
''' One paste slot shared by the whole program, keeping a copied sentence and a copied network in
''' separate fields, with LadPasteKind reporting which setter ran last. Setters store the given
''' reference; getters return the stored object's clone.
''' </summary>
Public Module MPasteStk
    Private PasteSentence As ClassSentence
    Private PasteNetwork As ControlNetwork
    Private sLadPasteKind As MManager.LadPasteKindEnum = MManager.LadPasteKindEnum.NullK
    Public ReadOnly Property LadPasteKind() As MManager.LadPasteKindEnum
        Get
            Return sLadPasteKind
        End Get
    End Property

    Public Property LadPasteStkSentence() As ClassSentence
        Get
            ' Builds a NULL sentence on first read, so reading before any copy still yields an
            ' object.
            If PasteSentence Is Nothing Then PasteSentence = New ClassSentence(CmdCC.CM(SK._Null), "", "", "", "")
            Return PasteSentence.clone
        End Get
        Set(ByVal value As ClassSentence)
            sLadPasteKind = MManager.LadPasteKindEnum.Edit
            PasteSentence = value
        End Set
    End Property
    Public Property LadPasteStkNetwork() As ControlNetwork
        Get
            ' With no default here, reading before any network is stored throws
            ' NullReferenceException.
            Return PasteNetwork.Clone
        End Get
        Set(ByVal value As ControlNetwork)
            sLadPasteKind = MManager.LadPasteKindEnum.Network
            PasteNetwork = value
        End Set
    End Property

End Module
