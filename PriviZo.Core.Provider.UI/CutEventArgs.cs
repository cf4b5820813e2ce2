using System;
using System.Drawing;

namespace PriviZo.Core.Provider.UI
{
  /// <summary>
  /// Carries the cut image, or a cancel flag when the cut is aborted.
  /// </summary>
  public class CutEventArgs : EventArgs
  {
    private Image _ResultImage;

    private bool _IsCutCancel;


    public Image ResultImage
    {
      get { return this._ResultImage; }
      set { this._ResultImage = value; }
    }

    public bool IsCutCancel
    {
      get { return this._IsCutCancel; }
      set { this._IsCutCancel = value; }
    }
  }
}
