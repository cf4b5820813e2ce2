using System.Windows.Controls;
using System.Windows;

namespace PriviZo.Core.Provider.UI.Application
{
    public class AppSortInfo
    {
        /// <summary>
        /// Both fields are write-only through their setters.
        /// </summary>
        private GridViewColumnHeader m_yPreLastSortColumn;
        private AppUIElementAdorner m_yCurrentAdorner;

        public GridViewColumnHeader LastSortColumn
        {
            set { m_yPreLastSortColumn = value; }
        }

        public AppUIElementAdorner CurrentAdorner
        {
            set { m_yCurrentAdorner = value; }
        }
    }
}
