using System;

namespace PriviZo.Platform.Android.AndroidInterface
{
    /// <summary>
    /// Android通道
    /// </summary>
    public interface IAndroidChannel
    {

        /// <summary>
        /// 收到Android设备通知事件
        /// </summary>
        event EventHandler<NotifyEventArgs> Notify;

        /// <summary>
        /// 获取或设置超时（默认为60000毫秒）
        /// </summary>
        Int32 TimeOut { get; set; }

        /// <summary>
        /// 最后发生的错误
        /// </summary>
        ChannelException LastException { get; }

        /// <summary>
        /// 获取实体
        /// </summary>
        /// <typeparam name="T">实体</typeparam>
        /// <param name="tableName">表名</param>
        /// <param name="columns">列</param>
        /// <param name="condition">条件</param>
        /// <param name="sort">排序</param>
        /// <returns>查询到的实体</returns>
        T QueryEntities<T>(String tableName, String[] columns, String condition, String sort) where T : IStreamData;

        /// <summary>
        /// 获取字节流
        /// </summary>
        /// <param name="tableName">表名</param>
        /// <param name="columns">列</param>
        /// <param name="condition">条件</param>
        /// <param name="sort">排序</param>
        /// <returns>查询到的实体的字节流</returns>
        ByteReader QueryEntities(String tableName, String[] columns, String condition, String sort);

        /// <summary>
        /// 执行操作
        /// </summary>
        /// <param name="entity"></param>
        void Execute(IStreamData entity);

        /// <summary>
        /// 执行命令，返回返回值
        /// </summary>
        /// <param name="writer">命令流</param>
        /// <returns>返回返回值</returns>
        ByteReader Execute(ByteWriter writer);

        /// <summary>
        /// 执行命令，不返回返回值
        /// </summary>
        /// <param name="writer">命令流</param>
        void ExecuteVoid(ByteWriter writer);

        /// <summary>
        /// 执行操作并返回结果
        /// </summary>
        /// <typeparam name="T">实体</typeparam>
        /// <param name="entity">实体</param>
        /// <returns>找到的实体</returns>
        T Execute<T>(IStreamData entity) where T : IStreamData;
    }
}
