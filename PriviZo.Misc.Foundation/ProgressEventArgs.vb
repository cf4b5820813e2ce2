''' <summary>
''' Reports progress as a step out of a total with a text, plus an interrupt flag from the caller, a
''' cancel flag and a free Tag. Every constructor chains to the four-argument one, which fills the
''' fields through the property setters.
''' </summary>
Public Class ProgressEventArgs

    Inherits EventArgs

    Public Sub New()
        ' Defaults to step 0 of 100 with empty text, not interrupted.
        Me.New(0, 100, String.Empty)
    End Sub

    Public Sub New(ByVal stepValue As Integer, ByVal totalValue As Integer, ByVal textValue As String)
        Me.New(stepValue, totalValue, textValue, False)
    End Sub

    Public Sub New(ByVal stepValue As Integer, ByVal totalValue As Integer, ByVal textValue As String, ByVal interruptValue As Boolean)
        ' Integer step and total widen to Single, e.g. 3 of 7 is stored as 3.0 and 7.0.
        Me.[Step] = stepValue
        Me.Total = totalValue
        Me.Text = textValue
        ' Cancel always starts False; only Interrupt comes from the caller.
        Me.Cancel = False
        Me.Interrupt = interruptValue
    End Sub

    Private cancelex As Boolean
    Public WriteOnly Property Cancel() As Boolean
        Set(ByVal value As Boolean)
            cancelex = value
        End Set
    End Property

    Private interruptex As Boolean
    Public WriteOnly Property Interrupt() As Boolean
        Set(ByVal value As Boolean)
            interruptex = value
        End Set
    End Property

    Private stepex As Single
    Public WriteOnly Property [Step]() As Single
        Set(ByVal value As Single)
            stepex = value
        End Set
    End Property

    Private tagex As Object
    Public Property Tag() As Object

    Private textex As String
    Public WriteOnly Property Text() As String
        Set(ByVal value As String)
            textex = value
        End Set
    End Property

    Private totalex As Single
    Public WriteOnly Property Total() As Single
        Set(ByVal value As Single)
            totalex = value
        End Set
    End Property
End Class
