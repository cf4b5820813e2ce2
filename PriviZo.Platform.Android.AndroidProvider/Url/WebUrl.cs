/*
 * Static endpoint settings. Server comes from the AndroidWebServer app setting, with a built-in
 * fallback when that key is absent. webUrl and backupUrl add fixed paths to Server once, during
 * static initialization, so changing Server later leaves them as they were. The other url fields
 * start null until assigned.
 */
namespace PriviZo.Platform.Android.AndroidProvider.Url
{
    public class WebUrl
    {
        public static string App_PostUrl;
        public static string App_SearchUrl;
        public static string App_RepostUrl;
        public static string App_SpecialshowUrl;
        public static string WP_WallPaperUrl;
        public static string WP_LuckWallPaperUrl;
        public static string RingUrl;
        public static string MediaUrl;
        public static string EbookUrl;
        public static string EMagazineUrl;
        public static string SearchUrl;
        /// <summary>
        /// 服务器地址，来自设置 AndroidWebServer（测试指向 127.0.0.1）
        /// </summary>
        public static string Server = System.Configuration.ConfigurationManager.AppSettings["AndroidWebServer"] ?? "http://192.168.2.157:9999";
        /// <summary>
        /// Server must stay declared above webUrl and backupUrl, because static initializers run in
        /// text order and would otherwise read null.
        /// </summary>
        public static string webUrl = Server + "/GatewayServer/";
        public static string backupUrl = Server + "/BackupServer/";

        public static string backupUrlKey = "BackupApplicationwebservice.asmx";

        public static string SmsSendSuccessToNoticeWeb = "/MessageOutput.aspx";
        public static string ReceiveSmsToToNoticeWeb = "/MessageInput.aspx";

    }
}
