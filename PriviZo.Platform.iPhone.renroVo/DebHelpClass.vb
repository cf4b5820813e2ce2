Imports Microsoft.VisualBasic

''' <summary>
''' This class is for debug help.
''' </summary>
Public Class DebHelpClass

End Class
