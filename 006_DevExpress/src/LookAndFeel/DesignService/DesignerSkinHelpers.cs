using System;
using System.Windows.Forms;
using DevExpress.Utils.Design;
using Microsoft.Win32;

namespace DevExpress.LookAndFeel.DesignService {
	/// <summary>
	/// The skin the user chose for the designer's own windows, kept in the current user's
	/// registry: either the design-time skin, "Auto" (the skin that matches the IDE) or a skin
	/// name.
	/// </summary>
	public static class RegistryDesignerSkinHelper {
		public const string RegistryPath = @"Software\Designer\Skins";
		public const string UseDefaultSkinValueName = "UseDefaultDesignersSkin";
		public const string SkinNameValueName = "DesignerSkinName";
		public const string AutoSkinName = "Auto";
		static object ReadValue(string name) {
			try {
				using(RegistryKey key = Registry.CurrentUser.OpenSubKey(RegistryPath))
					return key?.GetValue(name);
			} catch(Exception e) when(e is System.Security.SecurityException || e is UnauthorizedAccessException || e is System.IO.IOException) {
				return null;
			}
		}
		/// <summary>
		/// Whether the designer windows use the design-time skin.
		/// </summary>
		public static bool CanUseDefaultControlDesignersSkin {
			get {
				bool result;
				return bool.TryParse(Convert.ToString(ReadValue(UseDefaultSkinValueName)), out result) && result;
			}
		}
		/// <summary>
		/// The skin name saved, or null when none is.
		/// </summary>
		public static string SelectedDesignerSkinName {
			get { return ReadValue(SkinNameValueName) as string; }
		}
		/// <summary>
		/// The saved skin when one is named (not empty, not "Auto").
		/// </summary>
		public static bool TryGetDesignerSkinName(out string skinName) {
			skinName = SelectedDesignerSkinName;
			if(string.IsNullOrEmpty(skinName) || skinName == AutoSkinName) {
				skinName = null;
				return false;
			}
			return true;
		}
	}
	/// <summary>
	/// The palette of the design-time skin that matches the IDE's colour theme.
	/// </summary>
	public static class VSThemeHelper {
		/// <summary>
		/// Only Visual Studio's shell tells its colour theme, and it is not here: the skin's
		/// default palette (an empty name) is used.
		/// </summary>
		public static string GetAppropriateSkinPaletteName(IServiceProvider serviceProvider) {
			return string.Empty;
		}
	}
	/// <summary>
	/// The look and feel a designer draws its own parts in: the one the host's look-and-feel service sets up (the
	/// IDE's), else the default one.
	/// </summary>
	public static class LookAndFeelProviderHelper {
		public static UserLookAndFeel GetLookAndFeel(IServiceProvider serviceProvider) {
			var service = serviceProvider == null ? null : serviceProvider.GetService(typeof(DevExpress.Utils.ILookAndFeelService)) as DevExpress.Utils.ILookAndFeelService;
			if(service == null) return UserLookAndFeel.Default;
			var lookAndFeel = new UserLookAndFeel(null);
			service.InitializeRootLookAndFeel(lookAndFeel);
			return lookAndFeel;
		}
	}
	/// <summary>
	/// A designer window drawn with the design-time skin.
	/// </summary>
	public class XtraDesignForm : DevExpress.XtraEditors.XtraForm {
		static bool skinInitialized;
		/// <summary>
		/// Makes the forms skinned once, so that the design-time skin can be applied to them.
		/// </summary>
		public static void InitializeDTSkin() {
			if(skinInitialized) return;
			DevExpress.Skins.SkinManager.EnableFormSkins();
			skinInitialized = true;
		}
	}
}
