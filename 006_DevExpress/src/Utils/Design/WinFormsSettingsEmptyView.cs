/*
 * User control shown when the project has no DevExpress libraries: a description with a learn-more
 * link, and an Add Libraries button. On load, outside the designer, it builds a controller over
 * its own service container. That container is layered on the one passed in from the host, and the
 * button hands off to the controller.
 */
using System;
using System.Windows.Forms;
using DevExpress.Data.Utils;
using DevExpress.Design.UI;
using DevExpress.Utils.Design;
using DevExpress.XtraEditors;

namespace DevExpress.Utils.Design {
	public partial class WinFormsSettingsEmptyView : WinSettingsViewBase {
		/// <summary>
		/// Stays null until OnLoad creates it, and stays null in design mode.
		/// </summary>
		WinFormsSettingsEmptyViewController controller;
		/// <summary>
		/// The host's container; it is null when the parameterless constructor was used.
		/// </summary>
		readonly IServiceContainer parentServiceContainer;

		public WinFormsSettingsEmptyView() {
			InitializeComponent();
		}
		public WinFormsSettingsEmptyView(IServiceProvider host, IServiceContainer parentServiceContainer)
			: base(host) {
			this.parentServiceContainer = parentServiceContainer;
			InitializeComponent();
		}
		protected override void OnLoad(EventArgs e) {
			base.OnLoad(e);
			// Skipped in design mode, so no services are built while the control is being
			// designed.
			if (ShouldInitializeController) {
				controller = CreateController();
			}
		}
		protected virtual Boolean ShouldInitializeController {
			get {
				if (DesignMode) {
					return false;
				}
				return true;
			}
		}
		protected virtual WinFormsSettingsEmptyViewController CreateController() {
			IServiceContainer serviceContainer = CreateServiceContainer();
			return new WinFormsSettingsEmptyViewController(serviceContainer);
		}
		/// <summary>
		/// Adds converter and message services on top of the parent container.
		/// </summary>
		protected virtual IServiceContainer CreateServiceContainer() {
			return new WinFormsSettingsEmptyViewServiceContainer(Host, LookAndFeel, parentServiceContainer);
		}

		/// <summary>
		/// Opens the clicked link as a process.
		/// </summary>
		void OnLearnMoreHyperlinkClick(Object sender, Utils.HyperlinkClickEventArgs e) {
			SafeProcess.Start(e.Link);
		}
		void OnAddLibrariesClick(Object sender, EventArgs e) {
			// Passing true means a failed conversion is reported in a message box.
			controller.ConvertToDevExpressProject(true);
		}

		internal WinFormsSettingsEmptyViewController Controller {
			get { return controller; }
		}

		protected override void Dispose(Boolean disposing) {
			if (disposing && (components != null))
				components.Dispose();
			base.Dispose(disposing);
		}
	}
}
