using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Interop;
using PriviZo.Core.Provider;
using PriviZo.Core.Provider.Model.Organizer.SmsInfo;
using PriviZo.Core.Provider.Model.System.Device;
using WPFUILib;
using PriviZo.Core.Provider.Model.Setting;
using PriviZo.Core.Provider.Model.Organizer;

namespace PriviZo.Core.Provider.UI
{
  /// <summary>
  /// SMSReply.xaml 的交互逻辑
  /// </summary>
  public partial class SMSReply : UserControl
  {
    private WPFBaseForm _OwnerForm;

    private string mTxtLengthFormat;

    private bool mIsSending;

    /// <summary>
    /// Static so XAML command bindings can reference it, with one instance shared by every
    /// SMSReply.
    /// </summary>
    public static RoutedUICommand SendSMSCommand = new RoutedUICommand();

    /// <summary>
    /// Caches the hosting form on first successful lookup. While the result is null, each access
    /// searches again.
    /// </summary>
    protected WPFBaseForm OwnerForm
    {
      get
      {
        if (this._OwnerForm == null)
        {
          this._OwnerForm = WPFUILibHelper.FindParentObject<WPFBaseForm>(this);
        }
        return this._OwnerForm;
      }
    }

    public string SMSContent
    {
      get;
      set;
    }

    private void btnHappySms_Command(object sender, RichCommandButtonEventArgs e)
    {
    }
  }
}
