using System;

namespace PriviZo.Platform.Android.AndroidInterface {
	/// <summary>
	/// Returned by IAPKInterface.AnalyzePackage. VersionCode is a string, so parse it before
	/// comparing: as text, "9" sorts after "10".
	/// </summary>
	public interface IPackageInfo {
    /// <summary>
    /// APK包的包名（唯一）
    /// </summary>
    String PackageName { get; }
    /// <summary>
    /// APK包的版本号
    /// </summary>
    String Version { get; }
    /// <summary>
    /// APK包的版本编号
    /// </summary>
    string VersionCode { get; }

  }
}
