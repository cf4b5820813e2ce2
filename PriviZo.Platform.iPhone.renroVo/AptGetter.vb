' Holds the relative paths where an APT-style repository's Packages index and Release file are
' looked for, in a fixed order. The constructor is the only code that fills the list, so each new
' instance holds the same entries in the same order.
Imports System
Imports System.Collections.Generic

''' <summary>
''' 功能描述:Cydia的二次开发版本
''' 在深度对Cydia的Sources.mm文件改造
''' 文件查找列表:
''' dists/hnd/main/binary-iphoneos-arm/Packages.bz2
''' dists/hnd/main/binary-iphoneos-arm/Packages.gz
''' dists/hnd/main/binary-iphoneos-arm/Packages
''' main/binary-iphoneos-arm/Packages
''' dists/stable/main/binary-iphoneos-arm/Packages.bz2
''' dists/stable/main/binary-iphoneos-arm/Packages.gz
''' dists/stable/main/binary-iphoneos-arm/Packages
''' dists/tangelo/main/binary-iphoneos-arm/Packages.bz2
''' dists/tangelo/main/binary-iphoneos-arm/Packages.gz
''' dists/tangelo/main/binary-iphoneos-arm/Packages
''' </summary>
Public Class AptGetter
#Region "常量"

    ''' <summary>
    ''' 一次读取的数据大小
    ''' </summary>
    Const PackBufferSize As Integer = 1024
#End Region

#Region "检查路径集合"

    ''' <summary>
    ''' Entries are relative to a repository root and use forward slashes. At each location, the
    ''' Packages entries put the .bz2 form before the .gz and plain forms.
    ''' </summary>
    Private FirstPathCheckList As New List(Of [String])()
#End Region

    Public Sub New()

        With FirstPathCheckList
            .Add("dists/hnd/main/binary-iphoneos-arm/Packages.bz2")
            .Add("dists/hnd/main/binary-iphoneos-arm/Packages")
            .Add("Packages.bz2")
            .Add("Packages.gz")
            .Add("Packages")
            .Add("main/binary-iphoneos-arm/Packages.bz2")
            .Add("main/binary-iphoneos-arm/Packages")
            .Add("dists/stable/main/binary-iphoneos-arm/Packages.bz2")
            .Add("dists/stable/main/binary-iphoneos-arm/Packages.gz")
            .Add("dists/stable/main/binary-iphoneos-arm/Packages")
            .Add("dists/tangelo/main/binary-iphoneos-arm/Packages.bz2")
            .Add("dists/tangelo/main/binary-iphoneos-arm/Packages.gz")
            .Add("dists/tangelo/main/binary-iphoneos-arm/Packages")
            ' Every Packages entry comes before this point and only Release files follow, so a
            ' walk in list order meets all index paths before any Release path.
            .Add("dists/stable/Release")
            .Add("Release.bz2")
            .Add("Release.gz")
            .Add("Release")
            .Add("dists/stable/Release.bz2")
            .Add("dists/stable/Release.gz")
            .Add("dists/stable/Release")
            .Add("dists/tangelo/Release.bz2")
            .Add("dists/tangelo/Release.gz")
            .Add("dists/tangelo/Release")
            .Add("dists/hnd/Release")
        End With
    End Sub

End Class
