/*
 * Defines the tab pages of the image picker form. Each page supplies a controller with an editor
 * view, a caption, its edit value and a wait-for-server flag, and the base wires page selection to
 * the form's reset button. ImagePickerResourcePage hosts the controller's editor view directly and
 * forwards value and apply calls to it.
 */
using System.Collections.Generic;
using DevExpress.XtraTab;

namespace DevExpress.Utils.Design {
    public abstract class ImagePickerPageBase  : XtraTabPage {
        IImagePickerForm form;
        public ImagePickerPageBase(IImagePickerForm form) {
            this.form = form;
            // TabCaption is read inside the base constructor, before a subclass constructor body
            // runs, so an override must not depend on fields that the subclass sets.
            this.Text = TabCaption;
        }
        protected IImagePickerForm Form { get { return form; } }
        protected ImagePickerFormOptions Options { get { return Form.Options; } }
        public ImageEditorView EditorView { get { return Controller.EditorView; } }

        public abstract IResourcePickerProvider Controller { get; }
        public abstract bool NeedWaitResponseDesignToolServer { get; }
        public abstract object EditValue { get; }
        protected abstract string TabCaption { get; }
        public virtual void SelectedPage() {
            // The reset button is enabled and shown only for gallery pages; enabling happens
            // before SelectedPageCore, and visibility is set after it.
            this.Form.SetResetButtonEnabled(this is ImagePickerGalleryBasePage);
            this.SelectedPageCore();
            this.Form.SetResetButtonVisibility(this is ImagePickerGalleryBasePage);
        }
        protected abstract void SelectedPageCore();
        public abstract void ApplyChanged();
        public abstract IEnumerable<object> GetValue();
    }

    public class ImagePickerResourcePage : ImagePickerPageBase {
        IResourcePickerProvider controller;
        public ImagePickerResourcePage(IResourcePickerProvider controller, IImagePickerForm form)
            : base(form) {
            this.controller = controller;
            // The controller has to be stored first, because EditorView reads it through
            // Controller.
            Controls.Add(EditorView);
        }
        protected override string TabCaption { get { return "Image Picker"; } }
        public override object EditValue { get { return EditorView.EditValue; } }
        public override IResourcePickerProvider Controller { get { return controller; } }
        protected override void SelectedPageCore() {
            // Selecting this page switches the form's image source back to the default and hides
            // any wait panel.
            Options.ImageSource = DXImageGalleryImageSource.Default;
            this.Form.HideWaitPanel();
        }
        public override bool NeedWaitResponseDesignToolServer {
            get {
                // Local resources never wait; otherwise waiting is needed only when an item is
                // selected.
                if (EditorView.ViewModel.UseLocalResource)
                    return false;
                return EditorView.ViewModel.SelectedItem != null;
            }
        }
        public override void ApplyChanged() {
            EditorView.ApplyChanges();
        }
        public override IEnumerable<object> GetValue() {
            return EditorView.GetValue();
        }
    }
}
