Imports System
Imports System.Collections.Generic
Imports System.IO

''' <summary>
''' 解析deb包
''' </summary>
Public Class ParseDeb
#Region "For Deb Cyd"

    ''' <summary>
    ''' 文件不存在
    ''' </summary>
    Dim mFileNoExist As [String] = "File not exists"

#End Region

#Region "Const define"

    ''' <summary>
    ''' 标识头
    ''' </summary>
    Private Const ARMAG As String = "!<arch>" & vbLf

    ''' <summary>
    ''' 头大小
    ''' </summary>
    Private Const SARMAG As Integer = 8

    ''' <summary>
    ''' 长文件名
    ''' </summary>
    Private Const AR_EFMT1 As String = "#1/"

    ''' <summary>
    ''' 结尾
    ''' </summary>
    Const ARFMAG As String = "`'#10'"

    ''' <summary>
    ''' The trailing space is part of the value. Trimming it changes what the constant matches.
    ''' </summary>
    Const DebianSign As String = "debian-binary "

#End Region

    ''' <summary>
    ''' 检查头
    ''' </summary>
    Dim mCheckHeader As [Boolean] = True

    ''' <summary>
    ''' Starts False.
    ''' </summary>
    Dim mReadAfterDataMember As [Boolean] = False

    ''' <summary>
    ''' 文件
    ''' </summary>
    Dim mPkgFile As [String] = [String].Empty

    ''' <summary>
    ''' 版本
    ''' </summary>
    Dim mPkgVersion As [String] = [String].Empty

    ''' <summary>
    ''' 所有的头
    ''' </summary>
    Public mAr_hdrs As New List(Of Ar_hdr)()

    Public Sub New()
    End Sub
End Class
