/*
 * Design-time helper that uses reflection on a designer's component to fill an empty property with
 * a sibling component of a given base type, and to clear it when that sibling is removed. GetHost
 * reaches the IDesignerHost through the component's site, and GetPropertyInfo finds the property.
 * BindToComponent then scans the host container, and UnbindFromRemovedComponent compares and
 * resets the same property.
 */
#region Using
using System;
using System.Reflection;
using System.ComponentModel.Design;
using DevExpress.Utils;
using DevExpress.Design.VS;
using System.ComponentModel;
#endregion
namespace DevExpress.Utils.Design
{
	public class AutomaticBindHelper
	{
		/// <summary>
		/// Returns null as soon as the designer, its component or the component's site is missing,
		/// so callers only need one null check.
		/// </summary>
		private static IDesignerHost GetHost(ComponentDesigner designer)
		{
			if (designer == null)
			{
				return null;
			}
			if (designer.Component == null)
				return null;
			ISite site = designer.Component.Site;
			if (site == null)
				return null;
			return (IDesignerHost)site.GetService(typeof(IDesignerHost));
		}
		/// <summary>
		/// Returns true only if the property was null and a fitting component was assigned. A value
		/// that is already set is never replaced. Among several fitting components, the first one
		/// in Container.Components order wins, and that may be the designed component itself if its
		/// type fits.
		/// </summary>
		public static bool BindToComponent(ComponentDesigner designer, string propertyName, Type baseType)
		{
			var host = GetHost(designer);
			if (host == null)
				return false;
			PropertyInfo propertyInfo = GetPropertyInfo(designer, propertyName, baseType);
			if (propertyInfo == null)
				return false;
			var value = propertyInfo.GetValue(designer.Component, null);
			if (value != null)
				return false;
			foreach (IComponent item in host.Container.Components)
			{
				if (!baseType.IsAssignableFrom(item.GetType())) continue;
				propertyInfo.SetValue(designer.Component, item, null);
				return true;
			}
			return false;
		}
		/// <summary>
		/// Only a removed component of the bound type whose reference equals the current property
		/// value clears it. Removing any other component leaves the property as it is.
		/// </summary>
		public static void UnbindFromRemovedComponent(ComponentDesigner designer, IComponent componentGoingToRemove, string propertyName, Type baseType)
		{
			if (componentGoingToRemove == null || designer == null) return;
			Type type = componentGoingToRemove.GetType();
			if (!baseType.IsAssignableFrom(type)) return;
			PropertyInfo pi = GetPropertyInfo(designer, propertyName, baseType);
			if (pi == null)
				return;
			object obj = pi.GetValue(designer.Component,null);
			if (componentGoingToRemove.Equals(obj))
			{
				pi.SetValue(designer.Component, null, null);
			}
		}
		/// <summary>
		/// The GetProperty overload that takes a return type matches only a property whose declared
		/// type is exactly baseType. The assignability check afterwards therefore only confirms
		/// that match.
		/// </summary>
		public static PropertyInfo GetPropertyInfo(ComponentDesigner designer, string name, Type baseType)
		{
			if (designer.Component == null) return null;
			PropertyInfo pi = designer.Component.GetType().GetProperty(name, baseType);
			if (pi == null)
				return null;
			if (!baseType.IsAssignableFrom(pi.PropertyType)) return null;
			return pi;
		}
	}
}
