/*
 * A schedule item whose title, content, selection and edit mode are dependency properties, so XAML
 * can bind and style them. The CLR properties only wrap GetValue and SetValue.
 */
using System.Windows;
using System.Windows.Controls;

namespace PriviZo.Core.Provider.UI
{
  /// <summary>
  /// WeekAndDayItem.xaml 的交互逻辑
  /// </summary>
  public partial class WeekAndDayItem : UserControl
  {
    /// <summary>
    /// Registered without metadata, so the default is null and bindings are one-way by default.
    /// </summary>
    public static readonly DependencyProperty ItemTitleProperty = DependencyProperty.Register("ItemTitle", typeof(string), typeof(WeekAndDayItem));

    public static readonly DependencyProperty ItemContentProperty = DependencyProperty.Register("ItemContent", typeof(string), typeof(WeekAndDayItem));

    /// <summary>
    /// IsSelected and IsEditMode bind two-way by default, so bindings write back without
    /// Mode=TwoWay.
    /// </summary>
    public static readonly DependencyProperty IsSelectedProperty = DependencyProperty.Register("IsSelected", typeof(bool), typeof(WeekAndDayItem), new FrameworkPropertyMetadata(false, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault));

    /// <summary>
    /// Default false, like IsSelected.
    /// </summary>
    public static readonly DependencyProperty IsEditModeProperty = DependencyProperty.Register("IsEditMode", typeof(bool), typeof(WeekAndDayItem), new FrameworkPropertyMetadata(false, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault));

    public WeekAndDayItem()
    {
      this.InitializeComponent();
    }

    /// <summary>
    /// Chains to the parameterless constructor so InitializeComponent runs before the title and
    /// content are assigned.
    /// </summary>
    public WeekAndDayItem(string title, string content) : this()
    {
      // Setting these locally takes precedence over styles but is replaced by any binding set
      // later on the same property.
      this.ItemTitle = title;
      this.ItemContent = content;
    }

    /// <summary>
    /// Bindings and XAML set the dependency property directly, bypassing these accessors, so logic
    /// added to a setter would not run for bound values.
    /// </summary>
    public string ItemTitle
    {
      get { return (string)GetValue(ItemTitleProperty); }
      set { SetValue(ItemTitleProperty, value); }
    }

    public string ItemContent
    {
      get { return (string)GetValue(ItemContentProperty); }
      set { SetValue(ItemContentProperty, value); }
    }

    public bool IsSelected
    {
      get { return (bool)GetValue(IsSelectedProperty); }
      set { SetValue(IsSelectedProperty, value); }
    }

    public bool IsEditMode
    {
      get { return (bool)GetValue(IsEditModeProperty); }
      set { SetValue(IsEditModeProperty, value); }
    }
  }
}
