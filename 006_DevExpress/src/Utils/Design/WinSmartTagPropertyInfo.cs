/*
 * A read-only holder that keeps the PropertyInfo passed to its constructor and returns it
 * unchanged.
 */
#region Using
using System.Drawing.Design;
using System.Windows.Forms.Design;
using System.Windows.Forms;
using System.ComponentModel.Design;
using System.Reflection;
#endregion
namespace DevExpress.Utils.Design
{
	public class WinSmartTagPropertyInfo
	{
		PropertyInfo propertyInfo;
		public WinSmartTagPropertyInfo(PropertyInfo propertyInfo)
		{
			this.propertyInfo = propertyInfo;
		}
		public PropertyInfo PropertyInfo
		{
			get { return propertyInfo; }
		}
	}
}
