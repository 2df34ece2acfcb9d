''' <summary>
''' Chinese display labels for value formats: bit, signed, unsigned, hexadecimal, binary, ASCII
''' character, floating point and error type.
''' </summary>
Module ValueFMT
    Public Const _Bit As String = "位"
    Public Const _Signed As String = "有符号值"
    Public Const _Unsigned As String = "无符号值"
    Public Const _Hex As String = "16进制值"
    Public Const _Binary As String = "2进制值"
    Public Const _Ascii As String = "ASCII字符"
    Public Const _Float As String = "浮点数"
    Public Const _Error As String = "错误类型值"
End Module
