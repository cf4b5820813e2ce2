using System.Windows.Data;

namespace PriviZo.Core.Provider.UI.Application
{
	/// <summary>
	/// InstallStateToImageSourceConverter
	/// </summary>
	public partial class InstallStateToImageSourceConverter : IValueConverter
	{
    /// <summary>
    /// Shared instance for static references from XAML.
    /// </summary>
    public static InstallStateToImageSourceConverter Instance = new InstallStateToImageSourceConverter();
	}
}
