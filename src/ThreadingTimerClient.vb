Imports System
Imports System.Threading

''' <summary>
''' Wraps a System.Threading.Timer. The callback runs on a thread-pool thread, not the UI thread, so
''' it must not touch form controls directly.
''' </summary>
Public Class ThreadingTimerClient
    Private m_Timer As Timer = Nothing
    Private m_interval As Integer = 450

    Public tmrCallback As TimerCallback = Nothing

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Get the current Intervel in milliseconds
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property interval() As Integer
        Get
            Return m_interval
        End Get
        Set(ByVal value As Integer)
            ' The interval is read only when Start creates the timer, so a new value takes effect
            ' at the next Start.
            m_interval = value
        End Set
    End Property

    ''' <summary>
    ''' Check to see if the timer is running
    ''' </summary>
    ''' <value></value>
    ''' <returns>   true    - the timer is running
    '''             false   - the timer is not running</returns>
    ''' <remarks>You can still change the interval if the timer is stopped.  
    ''' Changes, however, are not recognized until the timer is started.</remarks>
    Public ReadOnly Property isTicking() As Boolean
        Get
            Return Not IsNothing(m_Timer)
        End Get
    End Property

    ''' <summary>
    ''' Start the timer
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Start()
        ' The message box only warns; execution continues and the timer is still created.
        If tmrCallback Is Nothing Then
            MsgBox("Timer CallBack function has not been set", MsgBoxStyle.Critical, Me.GetType.Name & ": DEBUG")
        End If
        ' A due time of 0 fires the first callback at once, then every m_interval ms, e.g. 450 ms
        ' by default. A timer already running is stopped first.
        [Stop]()
        m_Timer = New Timer(tmrCallback, Nothing, 0, m_interval)
    End Sub

    ''' <summary>
    ''' Stop the timer
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub [Stop]()
        If (IsNothing(m_Timer)) Then Return
        m_Timer.Dispose()
        ' Clearing the field makes isTicking false and lets a second Stop return early.
        m_Timer = Nothing
    End Sub
End Class
