/*
 * Opens the project settings designer. Every public entry point turns its argument into a project,
 * wraps it in ProjServiceProvider and calls ShowView. ShowView brings forward any visible settings
 * designer window in the IDE instead of opening another. Otherwise it registers the look-and-feel
 * service and creates a new tool window under a system DPI scope. ProjServiceProvider answers
 * project-specific service requests itself and forwards the rest. DesignerDTEHelper recognizes a
 * settings designer by a control whose Tag equals ViewGuid.
 */
using DevExpress.Design.VSIntegration;
using DevExpress.LookAndFeel.DesignService;
using DevExpress.Utils.Extensions;
using DevExpress.VisualStudioInterop.Base;
using System;
using System.ComponentModel.Design;
using System.Windows.Forms;
using DevExpress.VisualStudioInterop.Base.Helpers;
using DevExpress.XtraEditors;
using DevExpress.LookAndFeel;
using DevExpress.LookAndFeel.Design;
using System.Linq;
using DevExpress.XtraDialogs;
using DevExpress.Skins;

namespace DevExpress.Utils.Design {
    static class WinFormsSettingsDesignerGuids {
        /// <summary>
        /// Value compared with control Tag values to recognize a settings designer window.
        /// </summary>
        public static readonly Guid ViewGuid = new Guid("5403DA02-1240-4195-834B-30487DD088DA");
    }

    public static class WinFormsSettingsDesigner {
        public static void Show(IServiceProvider serviceProvider) {
            Guard.ArgumentNotNull(serviceProvider, nameof(serviceProvider));
            Show(DTEUtils.GetProject(serviceProvider, true));
        }
        public static void Show(IProject project) {
            Guard.ArgumentNotNull(project, nameof(project));
            ShowView(new ProjServiceProvider(project));
        }
        public static void ShowByDTEProject(object dteProject) {
            Guard.ArgumentNotNull(dteProject, nameof(dteProject));
            ShowView(new ProjServiceProvider(dteProject.GetProject()));
        }

        static void ShowView(IServiceProvider serviceProvider) {
            var window = DesignerDTEHelper.FindSettingsDesigner(serviceProvider);
            if(window != null) {
                window.Activate();
                return;
            }
            // The DPI scope is left once the window has been shown.
            using(DevExpress.Utils.DPI.ThreadDpiScope.EnterSystemScope()) {
                ShowViewCore(serviceProvider);
            }
        }
        static void ShowViewCore(IServiceProvider serviceProvider) {
            UXLogger.Log("WinFormsSettingsDesigner:Start");
            InitializeLookAndFeel(serviceProvider);
            var view = new WinFormsSettingsToolWindow(serviceProvider);
            view.HostControl(new WinFormsSettingsViewHost(serviceProvider));
            view.Show(serviceProvider);
        }
        static void InitializeLookAndFeel(IServiceProvider serviceProvider) {
            LookAndFeelServiceHelper.AddVsLookAndFeelService(serviceProvider);
        }

        public sealed class ProjServiceProvider : IServiceProvider {
            static readonly Guid DteProjectGuid = new Guid("866311e6-c887-4143-9833-645f5b93f6f1");
            readonly IProject project;
            readonly IServiceProvider coreProvider;
            readonly VSLookAndFeelService lookAndFeelService;
            public ProjServiceProvider(IProject project) {
                this.project = project;
                // One core provider and one look-and-feel service are created per project wrapper
                // and reused for all requests.
                coreProvider = project.DTE.Tools.CreateServiceProvider();
                lookAndFeelService = new VSLookAndFeelService(coreProvider);
            }

            object IServiceProvider.GetService(Type serviceType) {
                if(typeof(IProject) == serviceType)
                    return project;
                // The null check keeps a null type from failing on GUID access, and a null type is
                // passed on to the core provider. A type carrying this GUID receives the raw
                // project object.
                if(serviceType != null) {
                    if(serviceType.GUID.Equals(DteProjectGuid))
                        return project.Object;
                }
                if(typeof(ILookAndFeelService) == serviceType)
                    return lookAndFeelService;
                return coreProvider.GetService(serviceType);
            }
        }

        internal static class DesignerDTEHelper {
            public static IWindow FindSettingsDesigner(IServiceProvider serviceProvider) {
                return FindSettingsDesigner(DTEUtils.GetProject(serviceProvider, true));
            }
            public static IWindow FindSettingsDesigner(IProject project){
                foreach(IWindow window in project.DTE.Windows) {
                    // Hidden windows are skipped, so a hidden settings designer doesn't stop a new
                    // one from opening.
                    if(!DTEUtils.IsWindowVisible(window)) continue;
                    if(IsSettingsDesigner(window)) {
                        return window;
                    }
                }
                return null;
            }

            static bool IsSettingsDesigner(IWindow window) {
                    // Any exception while inspecting a window counts as "not a settings designer".
                    try{
                        return IsSettingsDesignerCore(window);
                    }catch{
                        return false;
                    }
            }
            static bool IsSettingsDesignerCore(IWindow window) {
                var host = window.GetObject() as UserControl;
                return host != null && IsDesignerViewHost(host);
            }
            internal static bool IsDesignerViewHost(Control host) {
                if(host.Controls.Count == 0) return false;
                // Guid.Equals matches only a Tag holding a boxed Guid of the same value; a string
                // form of it would not match.
                return host.CollectControls(3).Any(x => WinFormsSettingsDesignerGuids.ViewGuid.Equals(x.Tag));
            }
        }
    }
}
