namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// 工具栏按钮命令类型
    /// </summary>
    public enum ToolBarCommandType
    {
        /// <summary>
        /// Unknow is -1 so that zero stays Reply; members after Transmit count up from 1, so Edit
        /// is 2 and New is 13. Inserting a member renumbers all that follow, which breaks any
        /// stored or compared numeric value.
        /// </summary>
        Unknow = -1,
        /// <summary>
        /// 应答
        /// </summary>
        Reply = 0,
        /// <summary>
        /// 转发
        /// </summary>
        Transmit=1,
        /// <summary>
        /// 编辑
        /// </summary>
        Edit,
        /// <summary>
        /// 删除
        /// </summary>
        Delete,
        /// <summary>
        /// 导入
        /// </summary>
        Import,
        /// <summary>
        /// 导出
        /// </summary>
        Export,
        /// <summary>
        /// 刷新
        /// </summary>
        Refresh, 
        /// <summary>
        /// 同步
        /// </summary>
        Sync,
        /// <summary>
        /// 添加联系人
        /// </summary>
        AddContact,
        /// <summary>
        /// 发送短信
        /// </summary>
        SendSMS,
        /// <summary>
        /// 新联系人
        /// </summary>
        NewContact,
        /// <summary>
        /// 新组
        /// </summary>
        NewGroup,
        /// <summary>
        /// 新建(通用)
        /// </summary>
        New
    }
}
