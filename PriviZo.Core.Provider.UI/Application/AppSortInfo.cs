using System.Windows.Controls;
using System.Windows;

namespace PriviZo.Core.Provider.UI.Application
{
    public class AppSortInfo
    {
        /// <summary>
        /// The header sorted last and the arrow drawn on it, so the next sort can clear them.
        /// </summary>
        private GridViewColumnHeader m_yPreLastSortColumn;
        private AppUIElementAdorner m_yCurrentAdorner;

        public GridViewColumnHeader LastSortColumn
        {
            get { return m_yPreLastSortColumn; }
            set { m_yPreLastSortColumn = value; }
        }

        public AppUIElementAdorner CurrentAdorner
        {
            get { return m_yCurrentAdorner; }
            set { m_yCurrentAdorner = value; }
        }
    }
}
