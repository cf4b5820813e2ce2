''' <summary>
''' Declares an empty public class with no members.
''' </summary>
Public Class Common2

End Class
