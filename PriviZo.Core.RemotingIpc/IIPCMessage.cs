/*
 * Defines the messaging contract between a background process and UI processes, which are
 * addressed by process id. Events report device, suite and resource activation, and DeamonClosing
 * reports shutdown of that process. The methods register a UI process together with its
 * IDeviceProxy, and send a suite state, install details or a Hashtable to a given id.
 */
using System;
using System.Collections;

namespace PriviZo.Core.RemotingIpc
{
    /// <summary>IPC消息接口</summary>
    public interface IIPCMessage
    {
        /// <summary>设备连接事件</summary>
        event EventHandler<DeviceActivedEventArgs> DeviceActived;
        /// <summary>
        /// Counterpart of DeviceActived, and it carries the same DeviceActivedEventArgs type.
        /// </summary>
        event EventHandler<DeviceActivedEventArgs> DeviceUnActived;
        /// <summary>套件连接事件</summary>
        event EventHandler<SuiteActivedEventArgs> SuiteActived;
        /// <summary>资源安装事件</summary>
        event EventHandler<ResourcesActivedEventArgs> ResourcesActived;
        /// <summary>守护程序应用关闭事件</summary>
        event EventHandler DeamonClosing;
        /// <summary>注册UI程序通道</summary>
        /// <param name="processId">进程Id</param>
        void RegisterDataTransport(int processId, IDeviceProxy deviceProxy);
        /// <summary>发消息</summary>
        /// <param name="processId">进程Id</param>
        /// <param name="state">状态</param>
        void SendMessage(int processId, PCSuiteState state);
        /// <summary>发送安装信息</summary>
        /// <param name="fileName">文件名</param>
        /// <param name="resourceCatagory">资源类别</param>
        /// <param name="resourceAction">动作</param>
        /// <param name="installed">裸系统上是否已安装</param>
        void SendInstallInfo(int processId, string fileName, Catagory resourceCatagory, ResourcesAction resourceAction, bool installed);
        /// <summary>发送指定信外</summary>
        void Send(int id, Hashtable ht);
    }   
}
