/*
 * Holds four public integer fields and has no behaviour.
 */
namespace PriviZo.Platform.WM.WMProvider.Application
{
    public class PassInfo
    {
        public int dwType;
        public int hWnd;
        public int dwID;
        public int dwDWORD;
    }
}
