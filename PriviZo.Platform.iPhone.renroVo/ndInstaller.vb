Imports Microsoft.VisualBasic
Imports System
Imports System.ComponentModel

''' <summary>
''' nd安装器（用于安装itunes的ipa, cydia的deb并不使用它）
''' </summary>
Public Class ndInstaller
    ''' <summary>
    ''' The members take the values 0, 1 and 2 in declaration order. Reordering or inserting members
    ''' changes any value that has already been stored.
    ''' </summary>
    Public Enum enmAppType

        ''' <summary>
        ''' Panda Reader
        ''' </summary>
        PandaReader

        ''' <summary>
        ''' Panda Firewall
        ''' </summary>
        PandaFirewall

        ''' <summary>
        ''' TQKey
        ''' </summary>
        TQKey
    End Enum
    ''' <summary>
    ''' These path fields have no initializers, so each stays Nothing until it is assigned.
    ''' </summary>
    Private m_PXL_PxlPickup As String
    Private m_PXL_AppPxl As String

    Dim m_ndInstallerPath As String
    Dim m_ndInstallerPickup As String
    ''' <summary>
    ''' pickup.app/ndInstaller/com.privizo.installer.setup
    ''' </summary>
    Dim m_ndInstallerSetup As String
    ''' <summary>
    ''' pickup.app/ndInstaller/com.privizo.installer.zip
    ''' </summary>
    Dim m_ndInstallerZip As String

    ''' <summary>
    ''' %pickup%/privizo/rollback/ndinstallerMessage.xml
    ''' </summary>
    Dim m_ndInstallerMessage As String

    Dim m_ndIpaPath As String
    Dim m_ndIpa_AppIpa As String
    Dim m_ndIpa_Install As String
    Dim m_ndIpa_InstallFail As String

    Dim m_ndDebPath As String
    ''' <summary>
    ''' deb的路径(app形式存在的)
    ''' </summary>
    Dim m_ndDeb_AppDeb As String
    ''' <summary>
    ''' 制作完deb准备安装时,放到临时目录后，写入install.plist的命令
    ''' </summary>
    Dim m_ndDeb_Install As String
    ''' <summary>
    ''' 安装失败的命令（包括privilegeExecuteToolsFile执行失败）
    ''' </summary>
    Dim m_ndDeb_InstallFail As String

    ''' <summary>
    ''' deb制作完，安装前，重启设备。--只需要重启backboardd
    ''' </summary>
    Dim m_ndDeb_Reboot As String
    ''' <summary>
    ''' This is the only public accessor over the path fields. It returns Nothing until
    ''' m_ndDeb_Reboot is assigned.
    ''' </summary>
    Public ReadOnly Property NdDeb_Reboot() As String
        Get
            Return m_ndDeb_Reboot
        End Get
    End Property

    ''' <summary>
    ''' 是否来自外部的调用
    ''' </summary>
    Dim m_frmWaitFromOut As Boolean

    Private Sub HttpDownloading(ByVal arg As DownLoadEventArgs)

    End Sub
    Private Sub ProgressChanged(ByVal sender As Object, ByVal e As DownLoadEventArgs)
    End Sub

End Class
