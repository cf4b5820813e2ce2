/*
 * One size choice for a list: its display text, an integer width and height, and a checked flag.
 */
using System.ComponentModel;

namespace PriviZo.Core.Provider.UI
{
    public class CutSizeItem : INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;

        private string _text;
        private int _width;
        private int _height;
        private bool _isChecked = false;

        public string Text
        {
            get { return _text; }
            set { _text = value; }
        }

        /// <summary>
        /// Width and Height are integers, so a size is given in whole units.
        /// </summary>
        public int Width
        {
            get { return _width; }
            set { _width = value; }
        }

        public int Height
        {
            get { return _height; }
            set { _height = value; }
        }

        public bool IsChecked { get; set; }
    }
}
