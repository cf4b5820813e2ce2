Imports System
Imports System.Collections

''' <summary>
''' Tags signle data
''' </summary>
Public Class AptData
    Inherits Hashtable

    ''' <summary>
    ''' There is no setter, so the value stays Nothing unless it is assigned inside this class.
    ''' </summary>
    ReadOnly Property Tags As String()
End Class
