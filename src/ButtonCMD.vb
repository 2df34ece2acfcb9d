''' <summary>
''' Uppercase command strings; the first twelve follow the order of LadCMD's first twelve members,
''' and _LD, _LDN and _VER hold the same text as the SK constants.
''' </summary>
Module ButtonCMD
    Public Const _LD As String = "LD"
    Public Const _LDN As String = "LDN"
    Public Const _OUT As String = "OUT"
    Public Const _BOX As String = "BOX"
    Public Const _RDL As String = "RDL"
    Public Const _LDL As String = "LDL"
    Public Const _RUL As String = "RUL"
    Public Const _LUL As String = "LUL"
    Public Const _VER As String = "VER"

    Public Const _INSROW As String = "INSROW"
    Public Const _INSCOL As String = "INSCOL"

    Public Const _INSNET As String = "INSNET"
    Public Const _DELNET As String = "DELNET"
End Module
