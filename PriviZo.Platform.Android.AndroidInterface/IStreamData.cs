namespace PriviZo.Platform.Android.AndroidInterface
{
    /// <summary>
    /// 可序列化接口
    /// </summary>
    public interface IStreamData
    {
        /// <summary>
        /// 序列化
        /// </summary>
        /// <param name="writer">字节写对象</param>
        void ToStream(ByteWriter writer);
        
         /// <summary>
        /// 反序列化
        /// </summary>
        /// <param name="reader">字节读对象</param>
        void FromStream(ByteReader reader);
    }
}
