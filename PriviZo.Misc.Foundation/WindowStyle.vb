' Names three window display states with fixed codes 1 to 3.
Imports System
Public Enum WindowStyle
    ''' <summary>
    ''' A WindowStyle left unassigned holds 0, which matches no member here.
    ''' </summary>
    Normal = 1
    Minimized = 2
    Maximized = 3
End Enum
