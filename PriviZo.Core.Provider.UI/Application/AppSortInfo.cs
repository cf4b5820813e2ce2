using System.Windows.Controls;
using System.Windows;

namespace PriviZo.Core.Provider.UI.Application
{
    public class AppSortInfo
    {
        /// <summary>
        /// The header sorted last and the arrow drawn on it, so the next sort can clear them.
        /// </summary>
        private GridViewColumnHeader lastSortColumn;
        private AppUIElementAdorner currentAdorner;

        public GridViewColumnHeader LastSortColumn
        {
            get { return lastSortColumn; }
            set { lastSortColumn = value; }
        }

        public AppUIElementAdorner CurrentAdorner
        {
            get { return currentAdorner; }
            set { currentAdorner = value; }
        }
    }
}
