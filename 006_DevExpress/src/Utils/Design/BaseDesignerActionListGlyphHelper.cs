/*
 * Static entry points for refreshing, repositioning or hiding a component's smart-tag popup, all
 * going through the single entry held by SmartTagInfoCache.Default. Each method first checks that
 * the given component is the cached one and does nothing otherwise, returning false in the hide
 * case.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using DevExpress.Utils.Extensions;
namespace DevExpress.Utils.Design {
	public class BaseDesignerActionListGlyphHelper { 
		/// <summary>
		/// Recomputes the layout first, then updates the content on the calling thread.
		/// </summary>
		public static void RefreshSmartPanel(IComponent component) {
			RefreshSmartPanelBounds(component);
			RefreshSmartPanelContent(component, false);
		}
		public static void RefreshSmartPanelBounds(IComponent component) {
			// Only the most recently cached component is acted on; any other component makes this
			// a no-op.
			if(!SmartTagInfoCache.Default.Check(component)) return;
			SmartTagCacheElement actionListInfo = SmartTagInfoCache.Default.GetInfo(component);
			if(actionListInfo.Owner != null) { 
				actionListInfo.Owner.Refresh();
				actionListInfo.Owner.Update();
			}
			actionListInfo.UpdateAdornerBounds(); 
			actionListInfo.UpdateGlyphLocation();
			actionListInfo.UpdatePopupPanelLocation();
		}
		public static bool HideSmartPanel(IComponent component) {
			if(!SmartTagInfoCache.Default.Check(component)) return false;
			SmartTagCacheElement actionListInfo = SmartTagInfoCache.Default.GetInfo(component);
			return actionListInfo.HidePopupPanel();
		}
		/// <summary>
		/// When async is set, the content update is queued on the owner control's message loop.
		/// Without an owner it falls back to running immediately.
		/// </summary>
		public static void RefreshSmartPanelContent(IComponent component, bool async = false) {
			if(!SmartTagInfoCache.Default.Check(component)) return;
			SmartTagCacheElement actionListInfo = SmartTagInfoCache.Default.GetInfo(component);
			if(async && actionListInfo.Owner != null) { 
				actionListInfo.Owner.BeginInvokeSafe(new Func<bool>(actionListInfo.UpdatePopupPanelContent));
			} else {
				actionListInfo.UpdatePopupPanelContent();
			}
		}
		public static void ResetCache() {
			SmartTagInfoCache.Reset();
		}
	}
}
