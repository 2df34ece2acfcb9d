Imports System.Windows.Forms
''' <summary>
''' 系统时间控制
''' </summary>
''' <remarks></remarks>
Public Class Tmr

    Private Enable As Boolean
    Private WithEvents SysClk As New Timer  '定时时钟' 

    Private SysTime As Integer = 0 '系统时间
    Private OutTime As Integer = 0 '设定的超时

    ''' <summary>
    ''' 系统时钟事件
    ''' </summary>
    ''' <param name="sender">系统时钟对象</param>
    ''' <param name="e">事件参数</param>
    ''' <remarks></remarks>
    Private Sub SysClk_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SysClk.Tick
        ' Counting stops at OutTime + 1, so the counter never overflows however long it runs.
        If Enable Then If SysTime <= OutTime Then SysTime = SysTime + 1
    End Sub

    ''' <summary>
    ''' 获取时间
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Time() As Integer
        Get
            Return SysTime
        End Get
    End Property

    ''' <summary>
    ''' 开始，时间清零
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Start() As Boolean
        SysTime = 0
        SysClk.Start()
        Enable = True
    End Function

    ''' <summary>
    ''' 终止
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Term() As Boolean
        ' The clock keeps running here; its ticks are ignored while Enable is False.
        SysTime = 0
        SysClk.Start()
        Enable = False
    End Function

    ''' <summary>
    ''' 暂停
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Pause() As Boolean
        ' SysTime is kept, so GoOn resumes the count where it stopped.
        Enable = False
    End Function

    ''' <summary>
    ''' 继续
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GoOn() As Boolean
        Enable = True
    End Function

    ''' <summary>
    ''' 定时是否超时
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Timeout() As Boolean
        Get
            ' With OutTime at zero or below, this is True at once, even before Start.
            If SysTime >= OutTime Then Return True
            Return False
        End Get
    End Property

    ''' <summary>
    ''' 定时器
    ''' </summary>
    ''' <param name="iCnttime"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal iCnttime As Integer)
        ' Ticks come every 10 ms through the UI message loop, so iCnttime counts ticks: 100 is
        ' about one second, and the count lags while that thread is busy.
        SysClk.Interval = 10
        OutTime = iCnttime
    End Sub

End Class
