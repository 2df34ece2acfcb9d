'文件头
'MNETWORK
'   模块文件
'程序段摘要：
'实体：
' -- ArrayNetwork  阶梯拓扑图梯形图行数组类
' -- ClassBlock   声明程序段
' -- ClassCMD     语句宏命令对象
' -- ClassEditInfo    声明编辑字段的位置
' -- ClassLB  声明连接信息
Public Class ArrayNetwork
    Inherits CollectionBase

    Public Event OperANetwork(ByVal SenderIndex As Integer)
    Public Event NetworkChangeScale(ByVal SenderIndex As Integer)
    Public Event NetworkAskForLostOper(ByVal SenderIndex As Integer, ByVal OperYIndex As Integer, ByVal ISUp As Boolean)
    Public Event NWReportError(ByVal SenderIndex As Integer, ByVal ErrorMsg As String)

    Private ReadOnly HostForm As SubLADForm
    Sub New(ByVal host As SubLADForm)
        HostForm = host
    End Sub


    Public Function InsertNetwork(ByVal position As Integer, ByVal Network As ControlNetwork) As Boolean
        Network.SetHost(HostForm)
        If position <= Count Then
            List.Insert(position, Network)
        Else
            Return False
        End If
        HostForm.Controls.Add(Network)
        Network.TabStop = False
        Network.Left = 0
        Select Case Count - 1
            Case 0
                Network.Top = 32 '如果PB是第一梯形图，上面则多了一层滚动象素
        End Select
        AddHandler Network.AskForLostOper, AddressOf NWAskForLostOperHandler
        AddHandler Network.OperAtMe, AddressOf NetworkOperHandler
        AddHandler Network.ChangeScale, AddressOf NetworkChangeScaleHandler
        AddHandler Network.ReportError, AddressOf NetworkReportError
    End Function

    Public Sub InsertNewLine(ByVal Position As Integer)
        Dim Network As New ControlNetwork
        Network.SetHost(HostForm)
        If Position <= Count Then
            List.Insert(Position, Network)
        Else
            Network = Nothing
            Exit Sub
        End If
        HostForm.Controls.Add(Network)
        Network.TabStop = False
        Network.Left = 0
        Select Case Count - 1
            Case 0
                Network.Top = 32 '如果PB是第一梯形图，上面则多了一层滚动象素
        End Select
        AddHandler Network.AskForLostOper, AddressOf NWAskForLostOperHandler
        AddHandler Network.OperAtMe, AddressOf NetworkOperHandler
        AddHandler Network.ChangeScale, AddressOf NetworkChangeScaleHandler
        AddHandler Network.ReportError, AddressOf NetworkReportError
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Integer) As ControlNetwork
        Get
            While Index >= Count OrElse Index < 0
                Index = Count
                InsertNewLine(Count)
            End While
            Return DirectCast(List.Item(Index), ControlNetwork)
        End Get
    End Property

    Public Sub ClearAllNet()
        Dim Net As ControlNetwork
        For Each Net In List
            HostForm.Controls.Remove(Net)
            Net.Dispose()
        Next Net
        List.Clear()
        For Index As Integer = 0 To 20
            InsertNewLine(0)
        Next Index
    End Sub

    Public Sub Remove(ByVal RmIndex As Integer)
        If Count > RmIndex Then
            HostForm.Controls.Remove(Item(RmIndex))
            List.RemoveAt(RmIndex)
        End If
    End Sub

    Private Sub NWAskForLostOperHandler(ByVal sender As ControlNetwork, ByVal OperXIndex As Integer, ByVal UpOrDown As Boolean)
        RaiseEvent NetworkAskForLostOper(List.IndexOf(sender), OperXIndex, UpOrDown)
    End Sub

    Sub NetworkOperHandler(ByVal sender As ControlNetwork)
        RaiseEvent OperANetwork(List.IndexOf(sender))
    End Sub

    Sub NetworkChangeScaleHandler(ByVal sender As ControlNetwork)
        RaiseEvent NetworkChangeScale(List.IndexOf(sender))
    End Sub

    Sub NetworkReportError(ByVal sender As ControlNetwork, ByVal ErrorMsg As String)
        RaiseEvent NWReportError(List.IndexOf(sender), ErrorMsg)
    End Sub

End Class

Public Class ClassBlock
    Public Width As Integer = 0
    Public Height As Integer = 0
    Public EditInfoArray As New Collection
    Public LinkInfoArray As New Collection
    Public KeyString As String
    Public BranchBlockCollection As New Collection

    Public ReadOnly Property HaveBranch() As Boolean
        Get
            Return IIf(BranchBlockCollection.Count = 0, False, True)
        End Get
    End Property
End Class

Public Class ClassCMD
    Private CCmdGeneralKind As String
    Private CCmdGeneralExpl As String    '语句宏命令概述说明
    Private CCodeNum As Integer
    Private CKeyString As String               '关键字符串，用于手输LAD语句表
    Private CDispInTEXT As Boolean
    Private CSTLTreeStr As String
    Private CSTLRef As String
    Private CSTL As String
    Private CRegexExp As String
    Private CDispInLAD As Boolean
    Private CLADTreeStr As String
    Private CLADRef As String

    Private CDrawBaseK As MManager.DrawBaseKind
    Private CLADDrawChar As String
    Private CCplKind As MManager.CompileKind

    Private CReturnAddStr As String
    Private CBaseKind As String
    Private CCombinWithALD As String
    Private CCombinWithOLD As String

    Private CParaNum As Integer

    Private CPDrawChar(2) As String
    Private CPPermissions(2) As String
    Private CPType(2) As MManager.NumType
    Private CPIOType(2) As MManager.IOType

    Private CCmdHelp As String

    Sub New(ByVal iCmdGeneralKind As String, ByVal iCmdGeneralExpl As String, ByVal iCodeNum As Integer, ByVal iKeyString As String, ByVal iDispInTEXT As Boolean, _
            ByVal iSTLTreeStr As String, ByVal iSTLRef As String, ByVal iSTL As String, ByVal iRegexExp As String, ByVal iDispInLAD As Boolean, ByVal iLADTreeStr As String, _
            ByVal iLADRef As String, ByVal iDrawBaseK As MManager.DrawBaseKind, ByVal iLADDrawChar As String, ByVal iCplKind As MManager.CompileKind, _
            ByVal iReturnAddStr As String, ByVal iBaseKind As String, ByVal iCombinWithALD As String, ByVal iCombinWithOLD As String, ByVal iParaNum As Integer, _
            ByVal iP0DrawChar As String, ByVal iP0Permissions As String, ByVal iP0Type As MManager.NumType, ByVal iP0IOType As MManager.IOType, _
            ByVal iP1DrawChar As String, ByVal iP1Permissions As String, ByVal iP1Type As MManager.NumType, ByVal iP1IOType As MManager.IOType, _
            ByVal iP2DrawChar As String, ByVal iP2Permissions As String, ByVal iP2Type As MManager.NumType, ByVal iP2IOType As MManager.IOType, _
            ByVal iCmdHelp As String)

        CCmdGeneralKind = iCmdGeneralKind
        CCmdGeneralExpl = iCmdGeneralExpl
        CCodeNum = iCodeNum
        CKeyString = iKeyString
        CDispInTEXT = iDispInTEXT
        CSTLTreeStr = iSTLTreeStr
        CSTLRef = iSTLRef
        CSTL = iSTL
        CRegexExp = iRegexExp
        CDispInLAD = iDispInLAD
        CLADTreeStr = iLADTreeStr
        CLADRef = iLADRef

        CDrawBaseK = iDrawBaseK
        CLADDrawChar = iLADDrawChar
        CCplKind = iCplKind

        CReturnAddStr = iReturnAddStr
        CBaseKind = iBaseKind
        CCombinWithALD = iCombinWithALD
        CCombinWithOLD = iCombinWithOLD

        CParaNum = iParaNum

        CPDrawChar(0) = iP0DrawChar
        CPPermissions(0) = iP0Permissions
        CPType(0) = iP0Type
        CPIOType(0) = iP0IOType
        CPDrawChar(1) = iP1DrawChar
        CPPermissions(1) = iP1Permissions
        CPType(1) = iP1Type
        CPIOType(1) = iP1IOType
        CPDrawChar(2) = iP2DrawChar
        CPPermissions(2) = iP2Permissions
        CPType(2) = iP2Type
        CPIOType(2) = iP2IOType

        CCmdHelp = iCmdHelp

    End Sub

    ReadOnly Property CmdGeneralKind() As String
        Get
            Return CCmdGeneralKind
        End Get
    End Property

    ReadOnly Property CmdGeneralExpl() As String
        Get
            Return CCmdGeneralExpl
        End Get
    End Property

    ReadOnly Property CodeNum() As Integer
        Get
            Return CCodeNum
        End Get
    End Property

    ReadOnly Property KeyString() As String
        Get
            Return CKeyString
        End Get
    End Property

    ReadOnly Property DispInTEXT() As Boolean
        Get
            Return CDispInTEXT
        End Get
    End Property

    ReadOnly Property STLTreeStr() As String
        Get
            Return CSTLTreeStr
        End Get
    End Property

    ReadOnly Property STLRef() As String
        Get
            Return CSTLRef
        End Get
    End Property

    ReadOnly Property STL() As String
        Get
            Return CSTL
        End Get
    End Property

    ReadOnly Property RegexExp() As String
        Get
            Return CRegexExp
        End Get
    End Property

    ReadOnly Property DispInLAD() As Boolean
        Get
            Return CDispInLAD
        End Get
    End Property

    ReadOnly Property LADTreeStr() As String
        Get
            Return CLADTreeStr
        End Get
    End Property

    ReadOnly Property LADRef() As String
        Get
            Return CLADRef
        End Get
    End Property

    ReadOnly Property DrawBaseK() As MManager.DrawBaseKind
        Get
            Return CDrawBaseK
        End Get
    End Property

    ReadOnly Property LADDrawChar() As String
        Get
            Return CLADDrawChar
        End Get
    End Property

    ReadOnly Property CplKind() As MManager.CompileKind
        Get
            Return CCplKind
        End Get
    End Property

    ReadOnly Property ReturnAddStr() As String
        Get
            Return CReturnAddStr
        End Get
    End Property

    ReadOnly Property BaseKind() As String
        Get
            Return CBaseKind
        End Get
    End Property

    ReadOnly Property CombinWithALD() As String
        Get
            Return CCombinWithALD
        End Get
    End Property

    ReadOnly Property CombinWithOLD() As String
        Get
            Return CCombinWithOLD
        End Get
    End Property

    ReadOnly Property ParaNum() As Integer
        Get
            Return CParaNum
        End Get
    End Property

    ReadOnly Property PDrawChar() As String()
        Get
            Return CPDrawChar
        End Get
    End Property

    ReadOnly Property PPermissions() As String()
        Get
            Return CPPermissions
        End Get
    End Property

    ReadOnly Property PType() As MManager.NumType()
        Get
            Return CPType
        End Get
    End Property

    ReadOnly Property PIOType() As MManager.IOType()
        Get
            Return CPIOType
        End Get
    End Property

    ReadOnly Property CmdHelp() As String
        Get
            Return CCmdHelp
        End Get
    End Property

End Class

Public Class ClassEditInfo
    Public EY As Integer = 0
    Public EX As Integer = 0
    Public Sentence As ClassSentence
End Class

Public Class ClassLB
    Public KeyString As String
    Public FromBus As Integer
    Public ToBus As Integer
    Public Sentence As New Collection
End Class
