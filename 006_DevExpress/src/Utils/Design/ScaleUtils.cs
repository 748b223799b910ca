using System;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.Utils.Design {
	/// <summary>
	/// Scales the designers' sizes and paddings (given at 96 DPI) to the screen's DPI.
	/// </summary>
	public static class ScaleUtils {
		static float Factor { get { return DevExpress.Utils.ScaleUtils.ScaleFactor.Width; } }
		public static int ScaleValue(int value) {
			return ScaleValue(value, false);
		}
		/// <summary>
		/// With roundUp set, a fraction of a pixel counts as a whole one (so a scaled size never shrinks below
		/// what it needs); else the value is rounded.
		/// </summary>
		public static int ScaleValue(int value, bool roundUp) {
			float scaled = value * Factor;
			return roundUp ? (int)Math.Ceiling(scaled) : (int)Math.Round(scaled);
		}
		public static Size ScaleValue(Size size) {
			return new Size(ScaleValue(size.Width), ScaleValue(size.Height));
		}
		public static Padding ScalePadding(Padding padding) {
			return new Padding(ScaleValue(padding.Left), ScaleValue(padding.Top), ScaleValue(padding.Right), ScaleValue(padding.Bottom));
		}
	}
}
