' Shared helpers: a clock in seconds since system start, and call-kind values.
Imports System
Imports System.Data.SqlClient
Imports System.IO.IsolatedStorage

Public Module Common
    Public Class Timer


        Public Shared ReadOnly Property TimerTicks() As Double
            Get
                ' Milliseconds become seconds, e.g. 12345 gives 12.345.
                Return Environment.TickCount / 1000.0
            End Get
        End Property


    End Class

    ''' <summary>
    ''' The values are distinct powers of two, so they combine with Or, e.g. Get Or Set is 10.
    ''' </summary>
    Public Enum enmCallType
        [Get] = 2
        [Let] = 4
        [Method] = 1
        [Set] = 8
    End Enum

End Module
