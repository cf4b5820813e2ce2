/*
 * Code-behind for a contact editing control that sets its start state, builds its XAML tree and
 * then wires mouse and click handlers onto the photo area and its buttons. Hovering over the photo
 * or either photo button shows a hand cursor, and leaving restores the arrow. Clicking the photo
 * runs the same handler as the edit-photo button. Ring selection changes, favorite button presses
 * and the generic ValueChangedEvent handler all go through DoValueChanged. Editable switches both
 * panels on or off together, and SelectedRingUri reads the ring straight from the combo box's
 * current selection.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using Microsoft.Win32;
using PriviZo.Platform.Android.AndroidInterface;
using PriviZo.Platform.Android.AndroidProvider;
using PriviZo.Platform.Android.AndroidUI.Media;
using Image = System.Windows.Controls.Image;

namespace PriviZo.Platform.Android.AndroidUI.AddressBook
{
    /// <summary>
    /// ContactEditControl.xaml 的交互逻辑
    /// </summary>
    public partial class ContactEditControl : UserControl
    {
        /// <summary>
        /// Mirrored in pnlPhoto.IsEnabled and pnlInfo.IsEnabled; the constructor and the Editable
        /// setter keep the three in step.
        /// </summary>
        private bool _editable;
        /// <summary>
        /// Only written in this class, by the constructor and the write-only IsValueChanged setter.
        /// </summary>
        private bool _isValueChanged;
        private bool _supportValueChanged;
        public event EventHandler ValueChanged;
        /// <summary>
        /// Has the same signature as EventHandler and is the type of DoEditPhoto.
        /// </summary>
        public delegate void EditPhotoHandler(object sender, EventArgs e);

        #region 事件相关
        public event EditPhotoHandler DoEditPhoto;

        private void btnDeletePhoto_MouseLeave(object sender, MouseEventArgs e)
        {
            Cursor = Cursors.Arrow;
        }

        private void btnDeletePhoto_MouseEnter(object sender, MouseEventArgs e)
        {
            Cursor = Cursors.Hand;
        }
        private void btnEditPhoto_MouseLeave(object sender, MouseEventArgs e)
        {
            Cursor = Cursors.Arrow;
        }

        private void btnEditPhoto_MouseEnter(object sender, MouseEventArgs e)
        {
            Cursor = Cursors.Hand;
        }
        private void photoControl_MouseDown(object sender, MouseButtonEventArgs e)
        {
            // Passes null for both sender and args, so the shared handler gets no information
            // about the photo click.
            btnEditPhoto_Click(null, null);
        }

        private void photoControl_MouseLeave(object sender, MouseEventArgs e)
        {
            Cursor = Cursors.Arrow;
        }

        private void photoControl_MouseEnter(object sender, MouseEventArgs e)
        {
            Cursor = Cursors.Hand;
        }

        private void cmbRing_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // Reports the control itself and empty args as the source, rather than the combo box
            // and its selection details.
            DoValueChanged(this, EventArgs.Empty);
        }

        private void ValueChangedEvent(object sender, EventArgs e)
        {
            // Forwards the incoming sender and args unchanged.
            DoValueChanged(sender, e);
        }

        private void favoriteButton_MouseDown(object sender, MouseButtonEventArgs e)
        {
            DoValueChanged(sender, e);
        }
        #endregion

        #region 构造函数
        public ContactEditControl()
        {
            _originalPhoto = null;
            _currentPhoto = null;

            _editable = true;
            _isValueChanged = false;
            _supportValueChanged = true;
            _ringEntities = null;

            // Named elements such as pnlPhoto stay null until InitializeComponent builds the tree,
            // so every line below must run after it.
            InitializeComponent();

            // _editable is true at this point, so both panels start enabled.
            pnlPhoto.IsEnabled = _editable;
            pnlInfo.IsEnabled = _editable;

            this.btnEditPhoto.Click += new RoutedEventHandler(this.btnEditPhoto_Click);
            this.btnDeletePhoto.Click += new RoutedEventHandler(this.btnDeletePhoto_Click);

            this.btnEditPhoto.MouseEnter += new MouseEventHandler(this.btnEditPhoto_MouseEnter);
            this.btnEditPhoto.MouseLeave += new MouseEventHandler(this.btnEditPhoto_MouseLeave);

            this.btnDeletePhoto.MouseEnter += new MouseEventHandler(this.btnDeletePhoto_MouseEnter);
            this.btnDeletePhoto.MouseLeave += new MouseEventHandler(this.btnDeletePhoto_MouseLeave);

            this.favoriteButton.MouseDown += new MouseButtonEventHandler(favoriteButton_MouseDown);

            this.photoControl.MouseEnter += new MouseEventHandler(photoControl_MouseEnter);
            this.photoControl.MouseLeave += new MouseEventHandler(photoControl_MouseLeave);
            // Makes a press anywhere on the photo act like the edit-photo button.
            this.photoControl.MouseDown += new MouseButtonEventHandler(photoControl_MouseDown);
        }
        #endregion

        #region 属性
        public bool Editable
        {
            get { return _editable; }
            set
            {
                // With false, both panels are disabled and their child controls stop taking input.
                _editable = value;
                pnlPhoto.IsEnabled = value;
                pnlInfo.IsEnabled = value;
            }
        }

        public bool IsValueChanged
        {
            // Write-only; the stored flag can't be read back through this property.
            set { _isValueChanged = value; }
        }

        public bool SupportValueChanged
        {
            set { _supportValueChanged = value; }
        }

        /// <summary>
        /// The Uri of the ring selected in cmbRing, or null when none is.
        /// </summary>
        public string SelectedRingUri
        {
            get
            {
                // The as cast gives null when nothing is selected or the item is not a RingEntity,
                // so the getter returns null rather than throwing.
                RingEntity ring = cmbRing.SelectedItem as RingEntity;
                return ring == null ? null : ring.Uri;
            }
        }
        #endregion

        /// <summary>
        /// Starts as null; the constructor sets it explicitly.
        /// </summary>
        private List<RingEntity> _ringEntities;
    }
}
