/*
 * Base for settings tool windows that fixes their presentation: not floating, not linkable, no tab
 * image and no resource-finder type.
 */
using System;

using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using DevExpress.VisualStudioInterop.Base;



namespace DevExpress.Design.VSIntegration
{
    public abstract class VsSettingsToolWindowBase : VSToolWindow {
        protected VsSettingsToolWindowBase(IServiceProvider servProvider, String caption, Guid toolWindowGuid, String bitmapResourceName) 
            : base(servProvider, caption, toolWindowGuid, String.Empty){ //don't pass the bitmap to the base
        }

        /// <summary>
        /// Returning null gives the base class no type for finding resources. This agrees with the
        /// empty bitmap name passed to it.
        /// </summary>
        protected override Type ResFinderType {
            get { return null; }
        }

        /// <summary>
        /// These are nullable, but both return an explicit false instead of null.
        /// </summary>
        protected override bool? IsFloating {
            get { return false; }
        }
        protected override bool? IsLinkable {
            get { return false; }
        }

        protected override bool SupportsTabImage {
            get { return false; }
        }
    }
}
