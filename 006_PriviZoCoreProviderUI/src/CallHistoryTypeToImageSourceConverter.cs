using System.Windows;
using System.Windows.Data;

namespace PriviZo.Core.Provider.UI
{
	/// <summary>
	/// CallHistoryTypeToImageSourceConverter
	/// </summary>
	public partial class CallHistoryTypeToImageSourceConverter : IValueConverter
	{
	}
}
