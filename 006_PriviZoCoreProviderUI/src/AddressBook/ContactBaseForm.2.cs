using System.Windows;
using System.Windows.Controls;

using WPFUILib;
using Framework.Foundation;
using Framework.Data;
using Framework.Foundation.Package;
using Provider.Component;
using Provider.Component.AddressBook;
using Provider.Component.Photo;
using Device;
using Microsoft.Win32;
using Skin;
namespace PriviZo.Core.Provider.UI.AddressBook
{
    public partial class ContactBaseForm : UserControl
    {
    }
}
