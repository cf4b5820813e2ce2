/*
 * A dialog form for a group's name and note; OK and Cancel only set DialogResult, and the labels,
 * values and edit flag are plain properties the caller fills and reads.
 */
using System.Windows;
using System.Windows.Controls;
using WPFUILib;
namespace PriviZo.Core.Provider.UI
{
  /// <summary>
  /// GroupEditor.xaml 的交互逻辑
  /// </summary>
  public partial class GroupEditor : WPFBaseForm
  {
    public GroupEditor()
    {
      this.InitializeComponent();
      // The buttons are wired after InitializeComponent, since btnOK and btnCancel exist only from
      // that point.
      this.btnOK.Click += new RoutedEventHandler(this.btnOK_Click);
      this.btnCancel.Click += new RoutedEventHandler(this.btnCancel_Click);
    }

    public string NameLabel
    {
      get;
      set;
    }

    public string GroupName
    {
      get;
      set;
    }

    public string NoteLabel
    {
      get;
      set;
    }

    public string Note
    {
      get;
      set;
    }

    public bool CanNoteEdited
    {
      get;
      set;
    }

    /// <summary>
    /// True marks the edit as accepted, so the caller can read back GroupName and Note.
    /// </summary>
    private void btnOK_Click(object sender, RoutedEventArgs e)
    {
      this.DialogResult = true;
    }

    private void btnCancel_Click(object sender, RoutedEventArgs e)
    {
      this.DialogResult = false;
    }
  }
}
