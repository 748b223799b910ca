/*
 * Holds a single component and its smart-tag element in one process-wide instance. Adding a new
 * pair replaces the old one without disposing it. Lookups match the component by reference. Reset
 * disposes the stored element and drops the instance, so the next access to Default starts empty.
 */
#region Using Directives
using System.Windows.Forms;
using System.ComponentModel;
using System.Collections.Generic;
using System.Windows.Forms.Design;
using System.ComponentModel.Design;
#endregion
namespace DevExpress.Utils.Design {
	public class SmartTagInfoCache {
		KeyValuePair<IComponent, SmartTagCacheElement> pair;
		protected SmartTagInfoCache() {
			this.pair = new KeyValuePair<IComponent, SmartTagCacheElement>(null, null);
		}
		public void Add(IComponent component, SmartTagCacheElement element) {
			this.pair = new KeyValuePair<IComponent, SmartTagCacheElement>(component, element);
		}
		public bool Check(IComponent component) {
			return this.pair.Key == component;
		}
		public SmartTagCacheElement GetInfo(IComponent component) {
			if(!this.Check(component)) return null;
			return pair.Value;
		}
		#region Static members
		static SmartTagInfoCache defaultInstance;
		public static SmartTagInfoCache Default {
			get {
				if(SmartTagInfoCache.defaultInstance == null)
					SmartTagInfoCache.defaultInstance = new SmartTagInfoCache();
				return defaultInstance;
			}
		}
		public static bool IsCreated {
			get { return SmartTagInfoCache.defaultInstance != null; }
		}
		public static void Reset() {
			if(!IsCreated) return;
			// The element is disposed only when both parts of the pair are set.
			if(Default.pair.Key != null && Default.pair.Value != null) {
				Default.pair.Value.Dispose();
			}
			SmartTagInfoCache.defaultInstance = null;
		}
		#endregion
	}
}
