namespace PriviZo.Platform.Android.AndroidUI.Wallpaper
{
    /// <summary>
    /// 壁纸下载
    /// </summary>
    public class WallPaperDowmLoadInfo
    {
        /// <summary>
        /// Where the wallpaper comes from, where it goes, and what it is downloaded for.
        /// </summary>
        private string url;
        private bool identifyDowmLoad;
        private bool identifyPreview;
        private bool identifyMemerre;
        private bool identifyLuck;
        private bool dowmComplete;
        private string localPath;

        public string Url
        {
            get { return url; }
            set { url = value; }
        }
        public bool IdentifyDowmLoad
        {
            set { identifyDowmLoad = value; }
        }
        /// <summary>
        /// 是否为设置预览图片
        /// </summary>
        public bool IdentifyPreview
        {
            set { identifyPreview = value; }
        }
        public bool IdentifyMemerre
        {
            set { identifyMemerre = value;}
        }
        /// <summary>
        /// 是下载幸运壁纸
        /// </summary>
        public bool IdentifyLuck
        {
            set { identifyLuck = value; }
        }
        /// <summary>
        /// 是否下载完成
        /// </summary>
        public bool DowmComplete{
            get { return dowmComplete; }
            set { dowmComplete = value; }
        }
        /// <summary>
        /// 存放地址
        /// </summary>
        public string LocalPath
        {
            get { return localPath; }
            set { localPath = value; }
        }
    }
}
