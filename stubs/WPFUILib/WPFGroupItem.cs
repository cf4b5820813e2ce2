// Stand-in for the maker's WPFUILib control library (not served by any registry): only the members the suite calls.
using System.Windows.Controls;
using System.Windows.Input;

namespace WPFUILib
{
    /// <summary>One selectable entry of a WPFGroup; a click selects it.</summary>
    public class WPFGroupItem : ContentControl
    {
        private bool mIsSelected;

        internal WPFGroup Group { get; set; }

        public bool IsSelected
        {
            get { return mIsSelected; }
            set
            {
                if (mIsSelected == value) return;
                mIsSelected = value;
                FontWeight = value ? System.Windows.FontWeights.Bold : System.Windows.FontWeights.Normal;
                if (value && Group != null && Group.Owner != null)
                    Group.Owner.OnItemSelected(this);
            }
        }

        protected override void OnMouseLeftButtonUp(MouseButtonEventArgs e)
        {
            base.OnMouseLeftButtonUp(e);
            IsSelected = true;
        }
    }
}
