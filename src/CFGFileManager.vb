' Keeps string and integer settings as attributes of two XML elements in one file under the shared
' common program files folder. Each call loads the whole file into a new XmlDocument, reads or
' sets one attribute, and a save writes the file back. Nothing is cached between calls, so every
' read sees the file as it is on disk. The Info pair ends the process on any failure, while the FC
' pair reports failure through its return value.
Imports System.IO
Imports System.Xml
Imports System.Runtime.InteropServices.Marshal
Imports MManager
Public Class CFGFileManager
    Private Const _CfgPath As String = "Cfg/CfgV2007A/"
    Private _FileName As String
    Private Const _ProMsg As String = "配置文件出现错误，请检查BApp是否已经安装完全，或您是否具有计算机用户使用权限！"
    Private CFG As IOManager
    Sub New()
        ' The path is fixed here; CFGEXIST (through the IOManager) and every load and save use
        ' this same file.
        _FileName = Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles) + "\ObsaNo\TelraLiaConfig.config"
        CFG = New IOManager(_FileName)
    End Sub
    Public ReadOnly Property CFGEXIST() As Boolean
        Get
            If CFG.FileExist Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property


    Public Function SaveConfig(ByVal ConfigName As ConfigS, ByVal ConfigData As String) As Boolean
        Dim FullFileName As String = _FileName
        Try
            ' A missing file is turned into an exception so it takes the same failure path as a
            ' load or XPath error.
            If Not System.IO.File.Exists(FullFileName) Then
                Throw New ApplicationException("")
            End If
            Dim xml As New XmlDocument
            ' With no resolver, Load does not fetch external DTDs or entities that the file refers
            ' to.
            xml.XmlResolver = Nothing
            xml.Load(FullFileName)
            Dim Node As XmlElement
            ' The relative XPath goes from the document through the Cfg and CfgV2007A elements to
            ' Info. If any of them is absent, SelectSingleNode returns Nothing and SetAttribute
            ' throws into the Catch.
            Node = CType(xml.SelectSingleNode(_CfgPath + "Info"), System.Xml.XmlElement)
            Node.SetAttribute("Info" + CStr(ConfigName), ConfigData)
            xml.Save(FullFileName)
            SaveConfig = True
        Catch ex As Exception
            MsgBox("配置文件出现错误，请检查BApp是否已经安装完全，或您是否具有计算机用户使用权限！    错误编号0014")
            ' Any failure shows the message and ends the process, so in that case the function
            ' never returns to its caller.
            System.Environment.Exit(0)
            SaveConfig = False
        End Try
    End Function
    Public Function LoadConfig(ByVal configname As ConfigS) As String
        Dim FullFileName As String = _FileName
        Try
            If Not System.IO.File.Exists(FullFileName) Then
                Throw New ApplicationException("")
            End If
            Dim xml As New XmlDocument
            xml.XmlResolver = Nothing
            xml.Load(FullFileName)

            Dim Node As XmlElement
            Node = CType(xml.SelectSingleNode(_CfgPath + "Info"), System.Xml.XmlElement)
            LoadConfig = Node.GetAttribute("Info" + CStr(configname))
        Catch ex As Exception
            MsgBox("配置文件出现错误，请检查BApp是否已经安装完全，或您是否具有计算机用户使用权限！    错误编号0015")
            System.Environment.Exit(0)
            LoadConfig = ""
        End Try
    End Function

    Public Function SaveFWCfg(ByVal FWSN As Integer, ByVal FCData As Integer) As Boolean
        '空间复用模块规则：SN -> config
        Dim FullFileName As String = _FileName
        Try
            If Not System.IO.File.Exists(FullFileName) Then
                Throw New ApplicationException("")
            End If
            Dim xml As New XmlDocument
            xml.XmlResolver = Nothing
            xml.Load(FullFileName)
            Dim Node As XmlElement
            Node = CType(xml.SelectSingleNode(_CfgPath + "FC"), System.Xml.XmlElement)
            ' The attribute name is the prefix plus the number: FWSN 3 with FCData 12 stores
            ' FC3="12".
            Node.SetAttribute("FC" + CStr(FWSN), FCData.ToString)
            xml.Save(FullFileName)
            SaveFWCfg = True
        Catch ex As Exception
            SaveFWCfg = False
        End Try
    End Function
    Public Function LoadFWCfg(ByVal FWSN As Integer) As Integer
        '空间复用模块规则：SN -> config
        Dim FullFileName As String = _FileName
        Try
            If Not System.IO.File.Exists(FullFileName) Then
                Throw New ApplicationException("")
            End If
            Dim xml As New XmlDocument
            xml.XmlResolver = Nothing
            xml.Load(FullFileName)

            Dim Node As XmlElement
            Node = CType(xml.SelectSingleNode(_CfgPath + "FC"), System.Xml.XmlElement)
            ' An absent attribute gives an empty string, which cannot convert to Integer. It ends
            ' in the Catch and yields -1, the same as a missing file or element.
            LoadFWCfg = CType(Node.GetAttribute("FC" + CStr(FWSN)), Integer)
        Catch ex As Exception
            LoadFWCfg = -1
        End Try
    End Function
End Class
