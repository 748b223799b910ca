/*
 * Works out where the smart-tag glyph sits relative to a component and how big it is at the
 * current DPI. The size is measured once by reflection and then cached. Positions put the glyph at
 * the component's top edge, starting a scaled 10 pixels left of its right edge.
 */
using DevExpress.Utils;
using System;
using System.ComponentModel.Design;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using System.Windows.Forms.Design;
namespace DevExpress.Utils.Design {
	public static class DesignTimeGlyphHelper {
		public static Rectangle CalcGlyphBounds(Control ownerControl, Rectangle componentBounds) {
			Rectangle glyphBounds = CalcGlyphBounds(componentBounds);
			// Shifts from the owner control's coordinates into those of its parent by adding the
			// owner's location.
			glyphBounds.Offset(ownerControl.Location);
			return glyphBounds;
		}
		public static Rectangle CalcGlyphBounds(Rectangle componentBounds) {
			// For bounds with Right 200 and no scaling, the glyph starts at x 190 on the
			// component's top edge.
			return new Rectangle(
				componentBounds.Right - ScaleUtils.ScaleValue(10, false), componentBounds.Y,
				DesignTimeGlyphHelper.GlyphSize.Width, DesignTimeGlyphHelper.GlyphSize.Height);
		}
		static Size glyphSize = Size.Empty;
		public static Size GlyphSize {
			get {
				if(glyphSize == Size.Empty) {
					glyphSize = GetGlyphSize();
				}
				return glyphSize;
			}
		}
		static Size GetGlyphSize() {
			try {
				// The helper type is resolved by name from the WinForms design assembly. If it is
				// missing, or any reflective step throws, the unscaled 10×10 size is used.
				Type type = DevExpress.Data.Internal.SafeTypeResolver.GetKnownType(typeof(ControlDesigner).Assembly, "System.Windows.Forms.DpiHelper");
				if(type != null) {
					PropertyInfo isScalingRequiredProperty = type.GetProperty("IsScalingRequired", BindingFlags.Public | BindingFlags.Static);
					if((bool)isScalingRequiredProperty.GetValue(null, null)) {
						using(Bitmap bmp = new Bitmap(10, 10)) {
							object[] parameters = new object[] { bmp };
							MethodInfo scaleVectorFunction = type.GetMethod("ScaleBitmapLogicalToDevice", BindingFlags.Public | BindingFlags.Static);
							ParameterInfo[] pInfo = scaleVectorFunction.GetParameters();
							// Handles both one- and two-parameter forms of the scaling method. The
							// scaled bitmap comes back through parameters[0], and its size becomes
							// the glyph size.
							if(pInfo.Length == 2) {
								parameters = new object[] { bmp, 0 };
							}
							scaleVectorFunction.Invoke(null, parameters);
							using(Bitmap scaled = (Bitmap)parameters[0]) {
								return scaled.Size;
							}
						}
					}
				}
			} catch {
			}
			return new Size(10, 10);
		}
	}
}
