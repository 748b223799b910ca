/*
 * Shared logic for the raster and SVG image property editors. EditValue takes one of two paths.
 * Outside the designer, or for a component with no Site, it shows a plain open-file dialog and
 * loads the file through LoadFromFile. In the designer it opens the picker form built by the
 * ImageEditorFactory entry for ImageType. Subclasses supply the image kind, the resource picker
 * provider and the file loading.
 */
using System;
using System.ComponentModel;
using System.Drawing.Design;

using System.Windows.Forms;

using System.Windows.Forms.Design;
using DevExpress.Data.Utils;

namespace DevExpress.Utils.Design {
    public abstract class ImageEditorBase : ImageEditorCore {
        protected abstract ImageCollectionItemKind ImageType { get; }

        public abstract IResourcePickerProvider CreateResourcePickerProvider(IServiceProvider provider, Type type, object value);
        public abstract object LoadFromFile(string file);
        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value) {
            if(IsRunTimeEnv(context, provider)) return StartRunTimeEditor(context, provider, value);
            return StartDesignTimeEditor(context, provider, provider?.GetService<IWindowsFormsEditorService>(), value);
        }
        /// <summary>
        /// Outside design mode this always means run time. In design mode a missing owner component
        /// counts as design time, and a component with no Site counts as run time.
        /// </summary>
        bool IsRunTimeEnv(ITypeDescriptorContext context, IServiceProvider serviceProvider) {
            if(!DesignTimeTools.IsDesignMode) return true;
            IComponent component = GetOwnerComponent(context);
            if(component == null) return false;
            return component.Site == null;
        }
        IComponent GetOwnerComponent(ITypeDescriptorContext context) {
            // A repository item is replaced by its OwnerEdit, so the check looks at the editor
            // that hosts it.
            IComponent component = context.Instance as IComponent;
            if(component != null) {
                DevExpress.XtraEditors.Repository.RepositoryItem repItem = component as DevExpress.XtraEditors.Repository.RepositoryItem;
                if(repItem != null) component = repItem.OwnerEdit;
            }
            return component;
        }
        private object StartRunTimeEditor(ITypeDescriptorContext context, IServiceProvider provider, object value) {
            object image;
            if(TryGetImageFromFile(out image))
                value = image;
            return value;
        }
        /// <summary>
        /// Uses the open dialog registered for ImageType. Any exception from LoadFromFile is caught
        /// and turned into false, and so is a cancelled dialog, so the caller keeps the old value.
        /// </summary>
        bool TryGetImageFromFile(out object image) {
            image = null;
            using(var dialog = OpenImageFileHelper.Factory[ImageType].CreateOpenDialog(false, false)) {
                if(dialog.ShowDialog() == DialogResult.OK)
                    try {
                        image = LoadFromFile(dialog.FileName);
                        return true;
                    }
                catch {
                    return false;
                }
            }
            return false;
        }
        /// <summary>
        /// Without an editor service the value comes back unchanged.
        /// </summary>
        private object StartDesignTimeEditor(ITypeDescriptorContext context, IServiceProvider provider, IWindowsFormsEditorService service, object value) {
            if(service != null) {
                LookAndFeelServiceHelper.AddVsLookAndFeelService(provider);
                using(var resViewProvider = CreateResourcePickerProvider(provider, context.PropertyDescriptor.PropertyType, value)) {
                    using(var form = ImageEditorFactory.Store(ImageType).CreateForm(provider, value: value, type: context.PropertyDescriptor.PropertyType, provider: resViewProvider)) {
                        if(ShowDesignTimeDialog(form, service) == DialogResult.OK) {
                            // Unless the active page is waiting for a design tool server, the view
                            // model's changes are applied before EditValue is read.
                            if(!form.ActivePage.NeedWaitResponseDesignToolServer)
                                form.EditorView.ViewModel.ApplyCore();
                            value = form.EditValue;
                            // Runs after the new value is taken, with the form options, the
                            // context and the provider.
                            RelatedPropertyResolver.Check(form.Options, context, provider, value);
                        }
                    }
                }
            }
            return value;
        }
        /// <summary>
        /// Modal style makes the property grid show a button that opens this editor.
        /// </summary>
        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context) {
            return UITypeEditorEditStyle.Modal;
        }
    }
}
