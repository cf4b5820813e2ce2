/*
 * Turns a call's CallType into a small arrow icon for data binding, drawing each icon only once.
 * Convert looks the type up in a static cache and, on a miss, asks Draw to render an arrow glyph
 * in green or red; the image is stored and returned on every later call.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Windows;
using System.Windows.Data;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using PriviZo.Core.Provider.CallRecord;

namespace PriviZo.Core.Provider.UI
{
	/// <summary>
	/// CallHistoryTypeToImageSourceConverter
	/// </summary>
	public partial class CallHistoryTypeToImageSourceConverter : IValueConverter
	{
		/// <summary>
		/// Filled lazily, one entry per CallType value, and shared by every converter instance.
		/// </summary>
		private static readonly Dictionary<CallType, BitmapImage> mImages = new Dictionary<CallType, BitmapImage>();

		/// <summary>
		/// A CallType's icon: an arrow in for incoming calls, out for outgoing ones, red when missed.
		/// </summary>
		public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
		{
			// Null or any non-CallType value gives null, so the bound element shows no image.
			if (!(value is CallType))
				return null;
			CallType type = (CallType)value;
			BitmapImage image;
			if (!mImages.TryGetValue(type, out image))
			{
				// Only InAccept and InMissed count as incoming. For example, OutMissed gives the
				// outward arrow in red.
				bool incoming = type == CallType.InAccept || type == CallType.InMissed;
				bool missed = type == CallType.InMissed || type == CallType.OutMissed;
				image = mImages[type] = Draw(incoming ? "\u2199" : "\u2197", missed ? Brushes.Red : Brushes.Green);
			}
			return image;
		}

		public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
		{
			throw new NotSupportedException("ConvertBack not supported");
		}

		/// <summary>
		/// The glyph rendered to a 16x16 PNG (the suite ships no icon files).
		/// </summary>
		private static BitmapImage Draw(string glyph, Brush brush)
		{
			DrawingVisual visual = new DrawingVisual();
			using (DrawingContext context = visual.RenderOpen())
				context.DrawText(new FormattedText(glyph, CultureInfo.InvariantCulture, FlowDirection.LeftToRight,
					new Typeface("Segoe UI Symbol"), 12, brush, 1.0), new Point(2, 0));
			// Sixteen by sixteen pixels at 96 DPI, so one pixel per layout unit; the size-12 glyph
			// is drawn two units in from the left.
			RenderTargetBitmap bitmap = new RenderTargetBitmap(16, 16, 96, 96, PixelFormats.Pbgra32);
			bitmap.Render(visual);
			PngBitmapEncoder encoder = new PngBitmapEncoder();
			encoder.Frames.Add(BitmapFrame.Create(bitmap));
			MemoryStream stream = new MemoryStream();
			encoder.Save(stream);
			stream.Position = 0;
			BitmapImage image = new BitmapImage();
			image.BeginInit();
			image.StreamSource = stream;
			image.EndInit();
			// Freezing makes the image read-only so one cached copy can be shared.
			image.Freeze();
			return image;
		}
	}
}
