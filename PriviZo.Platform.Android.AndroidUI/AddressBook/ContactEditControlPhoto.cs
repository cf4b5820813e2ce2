/*
 * Manages the contact photo in the edit control. Setting Photo stores the same array as both the
 * original and the current photo. The edit and delete buttons change only the current photo, and
 * ShowPhoto decodes it into photoControl. DoValueChanged records each user change and raises
 * ValueChanged unless _supportValueChanged is false.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows;
using System.Windows.Media.Imaging;
using Microsoft.Win32;

namespace PriviZo.Platform.Android.AndroidUI.AddressBook
{
    public partial class ContactEditControl
    {
        private byte[] _originalPhoto;
        private byte[] _currentPhoto;

        /// <summary>
        /// 联系人头像；设置时作为原始头像显示
        /// </summary>
        public byte[] Photo
        {
            get { return _currentPhoto; }
            set
            {
                _originalPhoto = value;
                _currentPhoto = value;
                ShowPhoto();
            }
        }

        /// <summary>
        /// 头像已更换或删除
        /// </summary>
        public bool IsPhotoChanged
        {
            // Compares references, not bytes. Picking any file makes a new array, so the result is
            // true even for the same image. Deleting when there was no photo leaves null on both
            // sides, so the result is false.
            get { return _currentPhoto != _originalPhoto; }
        }

        /// <summary>
        /// cmbRing 中可选的铃声
        /// </summary>
        public List<RingEntity> RingEntities
        {
            set
            {
                _ringEntities = value;
                // Replaces the combo box's items with the given list.
                cmbRing.ItemsSource = _ringEntities;
            }
        }

        private void btnEditPhoto_Click(object sender, RoutedEventArgs e)
        {
            OpenFileDialog dialog = new OpenFileDialog();
            dialog.Filter = "Image|*.jpg;*.jpeg;*.png;*.bmp;*.gif";
            // Cancel or close leaves everything unchanged. ShowDialog returns bool?, hence the
            // comparison with true.
            if (dialog.ShowDialog() != true) return;
            // The bytes are not checked here; ShowPhoto decodes them, and EndInit throws if the
            // file is not a readable image.
            _currentPhoto = File.ReadAllBytes(dialog.FileName);
            ShowPhoto();
            // DoEditPhoto fires only when a photo is picked; deleting raises only ValueChanged.
            if (DoEditPhoto != null) DoEditPhoto(this, EventArgs.Empty);
            DoValueChanged(this, EventArgs.Empty);
        }

        private void btnDeletePhoto_Click(object sender, RoutedEventArgs e)
        {
            _currentPhoto = null;
            ShowPhoto();
            DoValueChanged(this, EventArgs.Empty);
        }

        private void ShowPhoto()
        {
            if (_currentPhoto == null)
            {
                photoControl.Source = null;
                return;
            }
            BitmapImage image = new BitmapImage();
            image.BeginInit();
            // OnLoad decodes the whole image during EndInit, so the bitmap no longer needs the
            // stream.
            image.CacheOption = BitmapCacheOption.OnLoad;
            image.StreamSource = new MemoryStream(_currentPhoto);
            image.EndInit();
            photoControl.Source = image;
        }

        /// <summary>
        /// 记下修改并引发 ValueChanged；SupportValueChanged 为 false 时不引发
        /// </summary>
        private void DoValueChanged(object sender, EventArgs e)
        {
            // While changes are suppressed, _isValueChanged is not set either.
            if (!_supportValueChanged) return;
            _isValueChanged = true;
            if (ValueChanged != null) ValueChanged(sender, e);
        }
    }
}
