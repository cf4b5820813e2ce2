''' <summary>
''' Two event-argument types that time long work in whole seconds. Each records the start second
''' from Common.Timer.TimerTicks at construction, and TimeLapsed subtracts it from the current
''' reading, e.g. a start of 13 and a current reading of 20.2 give 7. ExecutingEventArgs also
''' carries a total and a current task count that only code in the same assembly can set.
''' </summary>
Public Class ExecutingEventArgs
    Inherits EventArgs
    Private total_task As Long

    Private current_task As Long
    Private startTime As Integer

    Public Sub New()
        Me.New(0, 0)
    End Sub

    Public Sub New(ByVal totalValue As Long, ByVal currentValue As Long)
        ' CInt rounds to the nearest whole second, with halves going to even, e.g. 12.6 becomes
        ' 13.
        Me.startTime = CInt(Common.Timer.TimerTicks)
        Me.total_task = totalValue
        Me.current_task = currentValue
    End Sub

    Friend WriteOnly Property Total() As Long
        Set(ByVal value As Long)
            Me.total_task = value
        End Set
    End Property

    Friend WriteOnly Property Current() As Long
        Set(ByVal value As Long)
            Me.current_task = value
        End Set
    End Property

    Public ReadOnly Property TimeLapsed() As Integer
        Get
            Return (Common.Timer.TimerTicks - Me.startTime)
        End Get
    End Property


End Class
Public Class LongTimeTaskEventArgs
    Inherits EventArgs
    Private startTime As Integer

    Public Sub New()
        Me.startTime = CInt(Common.Timer.TimerTicks)
    End Sub

    Public ReadOnly Property TimeLapsed() As Integer
        Get
            Return (Common.Timer.TimerTicks - Me.startTime)
        End Get
    End Property

End Class
