/*
 * A grid control whose default view is a custom view type registered under the name
 * "EditFormGridView". It exposes the view's focused row handle as FocusedObject and reports focus
 * changes through its own FocusedObjectChanged event, which is stored in the component's Events
 * list.
 */
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Registrator;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;
using System;
using System.ComponentModel;

namespace DevExpress.Utils.Design {
    class EditFormGridControl : GridControl {
        /// <summary>
        /// Key object for the handler stored in Events.
        /// </summary>
        static readonly object FocusedObjectChangedEvent = new object();
        public EditFormGridControl()
            : base() {
        }
        /// <summary>
        /// A row handle, hidden from the property grid and from designer serialization.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        public int FocusedObject {
            get {
                return MainView.FocusedRowHandle;
            }
            set {
                MainView.FocusedRowHandle = value;
            }
        }

        /// <summary>
        /// The view's event is hooked only once the control has loaded, so focus changes made
        /// before then do not raise FocusedObjectChanged.
        /// </summary>
        protected override void OnLoaded() {
            base.OnLoaded();
            MainView.FocusedRowChanged += (s, e) => RaiseFocusedObjectChanged(EventArgs.Empty);
        }

        public event EventHandler FocusedObjectChanged {
            add { Events.AddHandler(FocusedObjectChangedEvent, value); }
            remove { Events.RemoveHandler(FocusedObjectChangedEvent, value); }
        }

        void RaiseFocusedObjectChanged(EventArgs e) {
            // The lookup is null when no handler is attached. EventArgs.Empty is passed whatever e
            // holds.
            EventHandler changedEvent = (EventHandler)Events[FocusedObjectChangedEvent];
            if (changedEvent != null) changedEvent(this, EventArgs.Empty);
        }
        /// <summary>
        /// The name must match the registrator's ViewName, and the registrator is added in
        /// RegisterAvailableViewsCore.
        /// </summary>
        protected override BaseView CreateDefaultView() {
            return CreateView("EditFormGridView");
        }

        protected override void RegisterAvailableViewsCore(InfoCollection collection) {
            base.RegisterAvailableViewsCore(collection);
            collection.Add(new EditFormGridViewRegistrator());
        }
        /// <summary>
        /// The cast throws if the main view is some other view type.
        /// </summary>
        public new EditFormGridView MainView {
            get { return (EditFormGridView)base.MainView; }
            set { base.MainView = value; }
        }
    }
    /// <summary>
    /// Links the view name to the constructor that builds the view.
    /// </summary>
    class EditFormGridViewRegistrator : GridInfoRegistrator {
        public override string ViewName {
            get { return "EditFormGridView"; }
        }
        public override BaseView CreateView(GridControl grid) {
            return new EditFormGridView(grid);
        }
    }
    class EditFormGridView : GridView {
        public EditFormGridView()
            : base() {
        }

        public EditFormGridView(GridControl grid) : base(grid) { }

        protected override string ViewName {
            get { return "EditFormGridView"; }
        }
    }
}
