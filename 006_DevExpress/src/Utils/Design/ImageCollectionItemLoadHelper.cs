/*
 * Loads new items into SVG or universal image collections at design time.
 * ImageCollectionItemLoadHelper.Load picks a loader by the exact runtime type of
 * context.ImageInfos, then passes that loader's result to the context's ApplyAction. The SVG
 * loader chooses a dialog by context.Type: project resource picker, project reference selector,
 * DevExpress gallery or file dialog, and turns the selection into image infos. Gallery and file
 * imports get names made unique with a numeric suffix scheme, and a cancelled dialog or an
 * unmatched type gives null. The universal loader yields an empty array.
 */
#pragma warning disable 1591

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using DevExpress.Design.Svg.Dialogs;
using DevExpress.Utils.Design;
using DevExpress.Utils.Internal;
using DevExpress.Utils.Svg;

namespace DevExpress.Utils.Design {
    public static class ImageCollectionItemLoadHelper {
        /// <summary>
        /// Keyed by exact collection type and filled once by the static constructor.
        /// </summary>
        static Dictionary<Type, ImageCollectionItemLoadImplementation> implementations;
        static ImageCollectionItemLoadHelper() {
            implementations = new Dictionary<Type, ImageCollectionItemLoadImplementation>();
            FillImplementations();
        }
        static void FillImplementations() {
            implementations.Add(typeof(SvgImageInfoCollection), new SvgImageCollectionItemLoadImplementation());
            implementations.Add(typeof(UniversalImageInfoCollection), new UniversalImageCollectionItemLoadImplementation());
        }
        public static IEnumerable<IImageInfo<object>> Load(SvgImageCollectionDesignTimeContext  context) {
            // The dictionary indexer throws KeyNotFoundException when the collection type is
            // neither of the two registered types, and subclasses of them do not match either.
            var result = implementations[context.ImageInfos.GetType()].Load(context);
            // ApplyAction runs even when the loader returned null after a cancelled dialog, so it
            // must accept a null result; InCollectionEditor is passed as it stands after the
            // loader, which may have set it to true.
            context.ApplyAction?.Invoke(result, context.Type, context.InCollectionEditor);
            return result;
        }
    }
    public abstract class ImageCollectionItemLoadImplementation {
        public abstract IEnumerable<IImageInfo<object>> Load(SvgImageCollectionDesignTimeContext context);
    }
    public class SvgImageCollectionItemLoadImplementation : ImageCollectionItemLoadImplementation {
        public override IEnumerable<IImageInfo<object>> Load(SvgImageCollectionDesignTimeContext context) {
            // The checks run in order and only the one matching context.Type shows a dialog; when
            // that dialog is cancelled the method falls through the remaining checks and returns
            // null.
            if(context.Type == typeof(ProjectSvgImageInfo) && ShowSvgImagePicker(context, out IEnumerable<ProjectSvgImageInfo> projectResourceImageInfos)) {
                return projectResourceImageInfos.ToList();
            }
            if (context.Type == typeof(ProjectReferenceSvgImageInfo) && ShowProjectReferencesSvgImagesSelector(context, out var infos, context.InCollectionEditor))
                return infos.ToList();
            if (context.Type == typeof(DXGallerySvgImageInfo)) {
                // InCollectionEditor is forced to true before the gallery and file dialogs, and
                // the change stays on the context that ApplyAction later receives.
                context.InCollectionEditor = true;
                if (ShowSvgImageGallery(context, out var galleryImageInfos)) {
                    return galleryImageInfos.ToList();
                }
            }
            if (context.Type == typeof(SvgImageInfo)) {
                context.InCollectionEditor = true;
                if (ShowOpenFileDialog(context, out var imageInfos)) {
                    return imageInfos.ToList();
                };
            }

            return null;
        }

        static bool ShouldRunViaModalDialogLauncher(bool inCollectionEditor) {
            return false;
        }
        static DialogResult ShowDialog(DesignTimeEditorForm form, IUIService service) {
            return service.ShowDialog(form);
        }

        static bool ShowProjectReferencesSvgImagesSelector(SvgImageCollectionDesignTimeContext context, out IEnumerable<ProjectReferenceSvgImageInfo> imageInfos, bool inCollectionEditor) {
            IUIService service = context.GetServiceFromContext<IUIService>();
            // Managing items that are already added is allowed only when the selector is not
            // opened from the collection editor.
            VectorProjectImageSelectionForm form = new VectorProjectImageSelectionForm(context) { CanManageAlreadyAddedItems = !inCollectionEditor };
            imageInfos = null;
            form.InitEditingObject(context);
            if(!ShouldRunViaModalDialogLauncher(context.InCollectionEditor) && ShowDialog(form, service) == DialogResult.OK) {
                imageInfos = form.GetValue()?.Cast<ProjectReferenceSvgImageInfo>().ToList();
                // A null from GetValue makes the method report false even after OK.
                return imageInfos != null;
            }
            return false;
        }

        static bool ShowSvgImagePicker(SvgImageCollectionDesignTimeContext context, out IEnumerable<ProjectSvgImageInfo> imageInfos) {
            IUIService service = context.GetServiceFromContext<IUIService>();
            // Falls back to SvgImage when the descriptor reports no property type.
            var imageType = context.DescriptorContext.PropertyDescriptor.PropertyType ?? typeof(SvgImage);
            // The current image is read through the designer's TempImage property when one is
            // available, instead of from the edited collection property.
            var specialContext = GetSpecialContextForImagePicker(context.DescriptorContext);
            var imageInstance = specialContext.PropertyDescriptor.GetValue(specialContext.Instance);
            SvgProjectResourcePickerUIWrapper uiWrapper = new SvgProjectResourcePickerUIWrapper(context);
            ImageEditorFormBase form = ImageEditorFactory.Store(ImageCollectionItemKind.Svg)
                .CreateForm(context.DescriptorContext, new SvgImageCollectionPickerFormOptions(true), imageType, imageInstance, uiWrapper);
            context.Form = form;
            form.Options.PickerContentShowMode = ImagePickerContentShowMode.ProjectResourceScope;
            imageInfos = null;
            form.InitServices(context.DescriptorContext, uiWrapper);
            if(!ShouldRunViaModalDialogLauncher(context.InCollectionEditor) && ShowDialog(form, service) == DialogResult.OK) {
                imageInfos = form.ActivePage.GetValue()?.Cast<ProjectSvgImageInfo>().ToList();
                return imageInfos != null;
            }
            return false;
        }
        /// <summary>
        /// Returns a context over the designer's TempImage property only when the instance exposes
        /// TempImage and both a designer host and a designer for it are found; otherwise the
        /// original context is returned unchanged.
        /// </summary>
        static ITypeDescriptorContext GetSpecialContextForImagePicker(ITypeDescriptorContext context) {
            var tempImageProp = TypeDescriptor.GetProperties(context.Instance)["TempImage"];
            var host = context.GetService(typeof(IDesignerHost)) as IDesignerHost;
            if(tempImageProp == null || host == null) return context;
            var designer = host.GetDesigner(context.Instance as System.ComponentModel.Component);
            if(designer == null) return context;
            return new EditorContextHelper(designer, tempImageProp);
        }
        static bool ShowSvgImageGallery(SvgImageCollectionDesignTimeContext context, out IEnumerable<SvgImageInfo> imageInfos) {
            IWindowsFormsEditorService service = context.DescriptorContext.GetService(typeof(IWindowsFormsEditorService)) as IWindowsFormsEditorService;
            var imageType = context.DescriptorContext.PropertyDescriptor.PropertyType ?? typeof(SvgImage);
            var imageInstance = new object();

            using(var uiWrapper = new SvgResourcePickerUIWrapper(imageInstance, imageType, context.DescriptorContext)) {
                var options = new SvgImageCollectionPickerFormOptions(false, true, null, false);
                using(var form = ImageEditorFactory.Store(ImageCollectionItemKind.Svg).CreateForm(context.DescriptorContext, options, imageType, imageInstance, uiWrapper)) {
                    imageInfos = null;
                    form.InitServices(context.DescriptorContext, uiWrapper);
                    // This dialog goes through IWindowsFormsEditorService rather than IUIService,
                    // so the descriptor context must supply that service.
                    if(service.ShowDialog(form) == DialogResult.OK) {
                        var galleryPage = form.ActivePage as ImagePickerGalleryVectorPage;
                        // Names are made unique against the target collection and each other while the
                        // form is still open.
                        imageInfos = CreateGalleryImageInfosFrom(galleryPage, galleryPage.GetValue().Cast<VectorImageGalleryItem>(), (SvgImageInfoCollection)context.ImageInfos).ToList();
                        return true;
                    }
                }
            }
            return false;
        }
        /// <summary>
        /// Lazy: names are resolved at enumeration time, so each is checked against the collection
        /// as it stands then and against the names already produced.
        /// </summary>
        static IEnumerable<SvgImageInfo> CreateGalleryImageInfosFrom(ImagePickerGalleryVectorPage page, IEnumerable<VectorImageGalleryItem> galleryItems, SvgImageInfoCollection collection) {
            var usedNames = collection.Select(x => x.Name).ToList();
            foreach(var galleryItem in galleryItems) {
                // The extension is dropped first: a gallery item named add.svg becomes add, or
                // add_1 if the collection already has add; adding each produced name to usedNames
                // keeps two items in one batch from colliding.
                string name = GetUniqueImageName(System.IO.Path.GetFileNameWithoutExtension(galleryItem.Name), usedNames);
                usedNames.Add(name);
                yield return page.CreateCollectionImageInfo(galleryItem, name, new SvgBitmap(galleryItem.SvgImage), BuildUri(galleryItem.Uri));
            }
        }
        static string BuildUri(string galleryPath) {
            string[] parts = galleryPath.Split(Path.AltDirectorySeparatorChar);
            UriBuilder builder = new UriBuilder("image", parts[0]);
            builder.Path = string.Join(Path.AltDirectorySeparatorChar.ToString(), parts.Where((p, i) => i > 0));
            return builder.Uri.ToString();
        }
        static bool ShowOpenFileDialog(SvgImageCollectionDesignTimeContext context, out IEnumerable<SvgImageInfo> imageInfos) {
            IUIService uiService = context.DescriptorContext.GetService(typeof(IUIService)) as IUIService;

            imageInfos = null;
            using(OpenFileDialog dialog = OpenImageFileHelper.Factory[ImageCollectionItemKind.Svg].CreateOpenDialog(true, false)) {
                if(dialog.ShowDialog(BaseControlDesigner.GetDialogOwnerWindow(uiService)) == DialogResult.OK) {
                    var list = new List<SvgImageInfo>();
                    foreach(var fileName in dialog.FileNames) {
                        // Each file name loses its extension and is made unique against the names
                        // already in the target collection.
                        string name = GetUniqueImageName(Path.GetFileNameWithoutExtension(fileName), (SvgImageInfoCollection)context.ImageInfos);
                        SvgBitmap svgImage = SvgBitmap.FromFile(fileName);
                        list.Add(new SvgImageInfo(name, svgImage));
                    }
                    imageInfos = list;
                    return true;
                }
            }
            return false;
        }
        static string GetUniqueImageName(string name, SvgImageInfoCollection collection) {
            var existNames = collection.Select(x => x.Name).ToArray();
            return GetUniqueImageName(name, existNames);
        }
        /// <summary>
        /// Returns name unchanged when no existing name equals it ignoring case; otherwise strips
        /// any _N suffix and appends one more than the highest suffix among names starting with the
        /// base. Example: with icon and icon_2 present, both icon and icon_2 yield icon_3.
        /// </summary>
        static string GetUniqueImageName(string name, IEnumerable<string> existNames) {
            if(!existNames.Any(x => x.Equals(name, StringComparison.OrdinalIgnoreCase)))
                return name;

            var suffixSeparatorPosition = GetNumericalSuffixSeparatorPosition(name);
            string baseName = suffixSeparatorPosition != null ? name.Substring(0, (int)suffixSeparatorPosition) : name;
            // Max never sees an empty sequence, because the name that matched above starts with
            // baseName. Names with no numeric suffix, or one that overflows int, count as 0, and
            // any name beginning with baseName is counted, so icons_7 also lifts icon to icon_8.
            var maxIndex = existNames.Where(x => x.StartsWith(baseName, StringComparison.OrdinalIgnoreCase)).Select(x => {
                var separatorPosition = GetNumericalSuffixSeparatorPosition(x);
                if(separatorPosition == null)
                    return 0;
                string indexString = x.Substring((int)separatorPosition + 1, x.Length - (int)separatorPosition - 1);
                int index;
                if(!int.TryParse(indexString, out index))
                    return 0;
                return index;
            }).Max();

            // Pre-increment, so the new suffix is one above the highest found and at least _1.
            return baseName + "_" + ++maxIndex;
        }
        /// <summary>
        /// Scans from the end past digits and returns the index of the '_' only when digits follow
        /// it and it is not the first character, else null. Examples: icon_12 gives 4, while
        /// icon12, icon_, _5 and 12 give null.
        /// </summary>
        static int? GetNumericalSuffixSeparatorPosition(string name) {
            for(int i = name.Length - 1; i >= 0; i--) {
                if(!char.IsDigit(name[i])) {
                    if(name[i] != '_' || i == name.Length - 1 || i == 0 || !char.IsDigit(name[i + 1]))
                        return null;
                    return i;
                }
            }
            return null;
        }
    }
    /// <summary>
    /// Loads nothing and returns an empty array, which ApplyAction still receives.
    /// </summary>
    public class UniversalImageCollectionItemLoadImplementation : ImageCollectionItemLoadImplementation {
        public override IEnumerable<IImageInfo<object>> Load(SvgImageCollectionDesignTimeContext context) {
            return new IImageInfo<object>[0];
        }
    }
}
