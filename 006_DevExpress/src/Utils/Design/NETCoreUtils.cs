/*
 * Tells whether the active Visual Studio project targets .NET Core by checking its
 * TargetFrameworkMoniker property.
 */
using System;
using DevExpress.VisualStudioInterop.Base;

namespace DevExpress.Utils.Design {
	public static class NETCoreUtils {
		public static bool IsNETCore() {
			IProject activeProject = DevExpress.VisualStudioInterop.Base.VisualStudioInterop.GetActiveProject();
			String targetFx = activeProject.Properties.Item("TargetFrameworkMoniker")?.Value?.ToString();
			if (targetFx == null) {
				return false;
			}
			// A missing property or value gives false; otherwise the prefix test ignores case, so
			// ".NETCoreApp" monikers match.
			return targetFx.StartsWith(".netcoreapp", StringComparison.OrdinalIgnoreCase);
		}
	}
}
