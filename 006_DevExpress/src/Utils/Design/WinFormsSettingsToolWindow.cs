/*
 * Tool window that hosts the project settings designer and closes itself when its project leaves
 * the solution or the solution closes. It supplies a fixed caption, a fresh GUID per instance and
 * the registry key path the base class uses. A nested controller subscribes to the IDE's solution
 * events on construction. It unsubscribes when the window closes, by either the frame-closed path
 * or the Close path.
 */
using DevExpress.Design.VSIntegration;
using DevExpress.LookAndFeel;
using DevExpress.VisualStudioInterop.Base;
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.ComponentModel.Design;
using Microsoft.Win32;

namespace DevExpress.Utils.Design {
    sealed class WinFormsSettingsToolWindow : VsSettingsToolWindowBase {
        static readonly string DefaultCaption = "DevExpress Project Settings";
        static readonly string SettingsRegistryKey = @"Software\Example Components\WinFormsSettingsDesigner\ToolWindowsVisibility";

        readonly DTEEventController eventController;
        readonly IProject project;

        public WinFormsSettingsToolWindow(IServiceProvider servProvider) :
            base(servProvider, DefaultCaption, Guid.NewGuid(), string.Empty) {
            project = DTEUtils.GetProject(servProvider,true);
            eventController = new DTEEventController(project, this);
        }
        protected override void OnFrameClosed() {
            base.OnFrameClosed();
            OnWindowClosed();
        }
        /// <summary>
        /// Both close paths dispose the controller, so Dispose can run twice; the second run finds
        /// events null and skips unsubscribing.
        /// </summary>
        protected override int Close() {
            OnWindowClosed();
            return base.Close();
        }
        void OnWindowClosed() {
            eventController.Dispose();
        }

        sealed class DTEEventController : IDisposable {
            IProject project;
            WinFormsSettingsToolWindow toolWindow;
            IEvents events;

            public DTEEventController(IProject project, WinFormsSettingsToolWindow toolWindow) {
                Guard.ArgumentNotNull(project, nameof(project));
                this.project = project;
                events = GetEvents(project);
                this.toolWindow = toolWindow;
                Initialize();
            }

            static IEvents GetEvents(IProject project) {
                // Events come from the unwrapped underlying DTE object.
                var dte = project.DTE.Unwrap().GetDTE();
                return dte.Events;
            }
            void Initialize() {
                SubscriveDTEEvents();
            }
            void SubscriveDTEEvents() {
                // No subscriptions are made if the DTE exposes no events object.
                if(events == null)
                    return;
                events.SolutionEvents.ProjectRemoved += OnProjectRemoved;
                events.SolutionEvents.BeforeClosing += OnSolutionClosing;
            }
            void UnsubscriveDTEEvents() {
                if(events == null)
                    return;
                events.SolutionEvents.ProjectRemoved -= OnProjectRemoved;
                events.SolutionEvents.BeforeClosing -= OnSolutionClosing;
            }

            void OnProjectRemoved(IProject project) {
                // Compares the underlying objects, so removal of a different project is ignored.
                if(project.Unwrap() == this.project.Unwrap())
                    toolWindow?.CloseFrame();
            }
            void OnSolutionClosing() {
                toolWindow?.CloseFrame();
            }
            public void Dispose() {
                UnsubscriveDTEEvents();
                events = null;
                project = null;
                toolWindow = null;
                GC.SuppressFinalize(this);
            }
        }

        protected override string RegistryKey {
            get {
                return SettingsRegistryKey;
            }
        }
    }

}
