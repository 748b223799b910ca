/*
 * Skin name helpers: they classify bonus or theme skins and add or strip the " Compact" suffix
 * that marks compact variants.
 */
using System;
using DevExpress.Skins;

namespace DevExpress.Utils.Design {
	internal static class SkinEngineHelper {
		public static Boolean IsBonusSkin(String skinName) {
			return SkinCollectionHelper.IsBonusSkin(skinName) ||
				   SkinCollectionHelper.IsThemeSkin(skinName);
		}
		public static String EncodeSkinName(String skinName, Boolean compact = true) {
			if (!compact)
				return skinName;
			return skinName + " Compact";
		}
		public static String DecodeSkinName(String skinName, out Boolean compact) {
			// The search ignores case and finds the first occurrence anywhere: "Blue Compact"
			// gives "Blue" with compact true, and any text after the suffix is dropped.
			Int32 compactIndex = skinName.IndexOf(" Compact", StringComparison.OrdinalIgnoreCase);
			compact = (compactIndex != -1);
			if (!compact)
				return skinName;
			return skinName.Substring(0, compactIndex);
		}
	}
}
