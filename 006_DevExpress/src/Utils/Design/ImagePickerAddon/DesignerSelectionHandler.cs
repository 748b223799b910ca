/*
 * Tracks the component selection of the Visual Studio designer window that is active and raises
 * SelectionChanged only when the selection differs from the last one stored. The constructor hooks
 * the IDE's window activation and closing events, then treats the current active window as just
 * activated. On activation, the host losing focus is unsubscribed, while the host gaining focus is
 * subscribed to its selection and component-change services, stored as the active host, and asked
 * for its selection. Those service events re-read the selection through the active host. Call
 * Dispose to detach every handler.
 */
using System;
using System.Collections;
using System.ComponentModel.Design;

using DevExpress.VisualStudioInterop.Base;

namespace DevExpress.Utils.Design.ImagePickerAddon {
    public class DesignerSelectionHandler : IDisposable 
    {
        /// <summary>
        /// Host whose selection service the event handlers query; set on each activation that
        /// yields a designer host and cleared only in Dispose.
        /// </summary>
        private IDTE fDTE;
        private IDesignerHost fActiveHost;
        private ICollection fSelectedComponents;

        public event EventHandler SelectionChanged;

        public DesignerSelectionHandler(IDTE dte)
        {
            // Must run before the activation call below: the SelectedComponents setter reads Count
            // on the stored collection, so it has to be a non-null empty array first.
            ResetSelected();

            fDTE = dte;

            fDTE.Events.WindowEvents.WindowClosing += new WindowClosingEventHandler(WindowEvents_WindowClosing);
            fDTE.Events.WindowEvents.WindowActivated += new WindowActivatedEventHandler(WindowEvents_WindowActivated);

            // Passing null as the window losing focus unsubscribes nothing, so only the current
            // window's host, if it has one, gets hooked.
            WindowEvents_WindowActivated(fDTE.ActiveWindow, null);
        }

        public void Dispose()
        {
            // Unhooks the active host's services first, then the IDE window events, so no handler
            // can fire on a half-disposed object.
            if(fActiveHost != null) {
                UnSubscribeHost(fActiveHost);
                fActiveHost = null;
            }
            if(fDTE != null) {
                fDTE.Events.WindowEvents.WindowClosing -= new WindowClosingEventHandler(WindowEvents_WindowClosing);
                fDTE.Events.WindowEvents.WindowActivated -= new WindowActivatedEventHandler(WindowEvents_WindowActivated);                
            }
            fDTE = null;            
        }

        /// <summary>
        /// Fails when the window or its Object is null, without asking the window for a host;
        /// otherwise succeeds only if GetDesignerHost returns a host.
        /// </summary>
        bool TryGetHost(IWindow window, out IDesignerHost host)
        {
            host = null;
            if(window == null || window.Object == null)
                return false;

            host = window.GetDesignerHost();
            return host != null;
        }

        bool TryGetService<T>(IDesignerHost host, out T svc) where T : class
        {
            svc = host.GetService(typeof(T)) as T;
            return (svc != null);
        }

        /// <summary>
        /// ICollection has no indexer, so the collection is copied into an array to reach its first
        /// element; returns null for an empty selection.
        /// </summary>
        object GetCurrentSelected()
        {
            if(SelectedComponents.Count > 0) {
                object[] comps = new object[SelectedComponents.Count];
                SelectedComponents.CopyTo(comps, 0);
                return comps[0];
            }
            return null;
        }

        void ResetSelected()
        {
            fSelectedComponents = new object[0];
        }

        /// <summary>
        /// The setter reads value.Count, so value must not be null.
        /// </summary>
        public ICollection SelectedComponents
        {
            get { return fSelectedComponents; }
            set 
            {
                // Example: going from two selected components to three raises SelectionChanged at
                // once without comparing elements.
                if(fSelectedComponents.Count != value.Count) {
                        fSelectedComponents = value;
                        OnSelectedChanged();
                }
                else {
                    object[] values = new object[value.Count];
                    object[] fields = new object[fSelectedComponents.Count];

                    value.CopyTo(values, 0);
                    fSelectedComponents.CopyTo(fields, 0);

                    // With equal counts, elements are compared by reference and in order; the
                    // first mismatch stores the new collection and raises the event once. If no
                    // element differs, the old collection is kept and nothing is raised.
                    for(int i = 0; i < value.Count; i++) {
                        if(values[i] != fields[i]) {
                            fSelectedComponents = value;
                            OnSelectedChanged();
                            break;
                        }
                    }
                }
            }
        }

        void OnSelectedChanged()
        {
           RaiseSelectionChanged();
        }

        void RaiseSelectionChanged()
        {
            if(SelectionChanged != null)
                SelectionChanged(this, EventArgs.Empty);
        }

        
        #region Designer tracking

        void WindowEvents_WindowClosing(IWindow window)
        {
            IDesignerHost host;
            if(TryGetHost(window, out host))
                UnSubscribeHost(host);
        }
        
        /// <summary>
        /// Handles focus moving between windows; a window without a designer host is skipped on
        /// either side.
        /// </summary>
        void WindowEvents_WindowActivated(IWindow GotFocus, IWindow LostFocus)
        {
            IDesignerHost host;

            if(TryGetHost(LostFocus, out host))
                UnSubscribeHost(host);

            if(TryGetHost(GotFocus, out host)) {
                SubscribeHost(host);
                fActiveHost = host;
                UpateSelectedComponents(fActiveHost);
            }
        }

        void UpateSelectedComponents(IDesignerHost host)
        {
            ISelectionService svc;
            if(host != null && TryGetService<ISelectionService>(host, out svc))
                SelectedComponents = svc.GetSelectedComponents();
        }

        void SubscribeHost(IDesignerHost host)
        {
            ISelectionService svcSelection;
            if(TryGetService<ISelectionService>(host, out svcSelection))
                svcSelection.SelectionChanged += new EventHandler(svcSelection_SelectionChanged);

            IComponentChangeService svcChanges;
            if(TryGetService<IComponentChangeService>(host, out svcChanges))
                svcChanges.ComponentChanged += new ComponentChangedEventHandler(svcChanges_ComponentChanged);;
        }

        void UnSubscribeHost(IDesignerHost host)
        {
            ISelectionService svcSelection;
            if(TryGetService<ISelectionService>(host, out svcSelection))
                svcSelection.SelectionChanged -= new EventHandler(svcSelection_SelectionChanged);;

            IComponentChangeService svcChanges;
            if(TryGetService<IComponentChangeService>(host, out svcChanges))
                svcChanges.ComponentChanged -= new ComponentChangedEventHandler(svcChanges_ComponentChanged);
        }

        /// <summary>
        /// Ignores which service sent the event and always re-reads through the host stored as
        /// active.
        /// </summary>
        void svcSelection_SelectionChanged(object sender, EventArgs e)
        {
            UpateSelectedComponents(fActiveHost);
        }

        /// <summary>
        /// When the changed component is the first selected one, the stored selection is emptied
        /// before it is re-read. Example: selection [A], A changes: [] then [A] differ in count, so
        /// SelectionChanged fires even though the same component is selected.
        /// </summary>
        void svcChanges_ComponentChanged(object sender, ComponentChangedEventArgs e)
        {
            object current = GetCurrentSelected();
            if(current == e.Component) {
                ResetSelected();
                UpateSelectedComponents(fActiveHost);
            }
        }
        #endregion
    }
}
