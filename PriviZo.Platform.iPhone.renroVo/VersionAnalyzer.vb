Imports System
''' <summary>
''' 版本分析器
''' input："32.0.462"  output：{ 32,0,462 }  ！！须是数字类型
''' input:"1.0-10240"  output: {1,0,10240}
''' </summary>
Public Class VersionAnalyzer

#Region "AnalyzEr 版本分析器"

''' <summary>
''' 分析器
''' </summary>
Private Class Analyzer

    ''' <summary>
    ''' 字符类型
    ''' </summary>
    Enum CharType
        ''' <summary>
        ''' Init is declared first, so it has the value 0, which is what an unset CharType
        ''' holds.
        ''' </summary>
        Init
        Number
        Letter
        Signal
        Unknow
    End Enum

    ''' <summary>
    ''' 数据源
    ''' </summary>
    Dim source As Char()

    ''' <summary>
    ''' Both index and length start at 0 before source is assigned.
    ''' </summary>
    Dim index As Integer = 0
    ''' <summary>
    ''' 剩余数据长度
    ''' </summary>
    Dim length As Integer = 0


End Class
#End Region

End Class
