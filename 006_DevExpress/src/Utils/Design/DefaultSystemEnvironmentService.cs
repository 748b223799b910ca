/*
 * Tells the designer whether the IDE debugger is active and which DPI awareness modes can be
 * chosen. The modes are Unaware, System and PerMonitor, in that order, wrapped in a new read-only
 * collection on each call.
 */
using DevExpress.Utils.DPI;
using DevExpress.VisualStudioInterop.Base;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;

namespace DevExpress.Utils.Design {
    public class DefaultSystemEnvironmentService : ISystemEnvironmentService {
        static readonly DpiAwarenessKind[] Kinds = new DpiAwarenessKind[] {
            DpiAwarenessKind.Unaware,
            DpiAwarenessKind.System,
            DpiAwarenessKind.PerMonitor,
        };

        readonly IDTE dte;
        readonly IServiceProvider host;

        public DefaultSystemEnvironmentService(IServiceProvider host) {
            this.host = host;
            try{
                // If getting the DTE throws, dte stays null and the debugger is then always
                // reported as not attached.
                dte = host.GetService<IDTE>();
            }catch{
            }
        }

        bool ISystemEnvironmentService.IsDebuggerAttached {
            get { return dte != null && dte.Debugger != null && dte.Debugger.CurrentMode != CurrentMode.Design; }
        }

        ICollection<DpiAwarenessMode> ISystemEnvironmentService.EnumerateAvailableDPIModes() {
            var items = Kinds.Select(x=> new DpiAwarenessMode(x)).ToList();
            return new ReadOnlyCollection<DpiAwarenessMode>(items);
        }
    }
}
