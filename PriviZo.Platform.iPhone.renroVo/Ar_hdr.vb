Imports System

''' <summary>
''' Inode头
''' </summary>
Public Class Ar_hdr

    ''' <summary>
    ''' 名称
    ''' </summary>
    Public ar_name As Byte() = New Byte(15) {}

    ''' <summary>
    ''' 生成日期
    ''' </summary>
    Public ar_date As Byte() = New Byte(11) {}

    ''' <summary>
    ''' uid
    ''' </summary>
    Public ar_uid As Byte() = New Byte(5) {}

    ''' <summary>
    ''' gid
    ''' </summary>
    Public ar_gid As Byte() = New Byte(5) {}

    ''' <summary>
    ''' 模式
    ''' </summary>
    Public ar_mode As Byte() = New Byte(7) {}

    ''' <summary>
    ''' 大小
    ''' </summary>
    Public ar_size As Byte() = New Byte(9) {}

    ''' <summary>
    ''' 头
    ''' </summary>
    Public ar_fmag As Byte() = New Byte(1) {}


    ''' <summary>
    ''' 60 is the sum of the field lengths: 16+12+6+6+8+10+2. New Byte(n) allocates n+1 bytes.
    ''' Change this value whenever a field length changes.
    ''' </summary>
    Public Shared ReadOnly Property Size() As Integer
        Get
            Return 60
        End Get
    End Property
End Class
