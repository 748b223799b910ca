// Stand-in for DevExpress (WinForms part): the image collections of DevExpress.Utils (ImageCollection's image infos,
// DPI-aware and SVG collections, image options) and the change-notifying list of DevExpress.Utils.Base they rest on,
// as the design-time code (006) uses them. Collections really hold, add, move and remove their images.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Drawing;
using System.Drawing.Design;
using System.IO;
using System.Linq;
using DevExpress.Utils.Base;
using DevExpress.Utils.Design;
using DevExpress.Utils.Svg;

namespace DevExpress.Utils.Base
{
    public enum ListChangeType { Added, Changed, Deleting, Deleted, Moved, Cleared, ItemAdded = Added, ItemDeleting = Deleting, ItemDeleted = Deleted, ItemMoved = Moved }
    public partial class ListChangeEventArgs : EventArgs
    {
        public ListChangeEventArgs(ListChangeType changeType, int index, int newIndex = -1) { ChangeType = changeType; Index = index; NewIndex = newIndex; }
        public ListChangeType ChangeType { get; }
        public int Index { get; }
        public int NewIndex { get; }
    }
    public delegate void ListChangeEventHandler(object sender, ListChangeEventArgs e);

    public interface IXtraCollection : IList
    {
        void Move(int oldIndex, int newIndex);
        bool IsFirstItem(object item);
        bool IsLastItem(object item);
    }
    /// <summary>A list that tells its listeners of each item added, about to be removed, removed, moved or cleared.</summary>
    public partial class XtraCollection<T> : System.Collections.ObjectModel.Collection<T>, IXtraCollection
    {
        public event ListChangeEventHandler ListChanged;
        protected virtual void OnListChanged(ListChangeEventArgs e) => ListChanged?.Invoke(this, e);
        protected override void InsertItem(int index, T item)
        {
            base.InsertItem(index, item);
            OnItemInserted(item);
            OnListChanged(new ListChangeEventArgs(ListChangeType.Added, index));
        }
        protected override void SetItem(int index, T item)
        {
            base.SetItem(index, item);
            OnItemInserted(item);
            OnListChanged(new ListChangeEventArgs(ListChangeType.Changed, index));
        }
        protected override void RemoveItem(int index)
        {
            OnListChanged(new ListChangeEventArgs(ListChangeType.Deleting, index));
            base.RemoveItem(index);
            OnListChanged(new ListChangeEventArgs(ListChangeType.Deleted, index));
        }
        protected override void ClearItems()
        {
            base.ClearItems();
            OnListChanged(new ListChangeEventArgs(ListChangeType.Cleared, -1));
        }
        protected virtual void OnItemInserted(T item) { }
        public void Move(int oldIndex, int newIndex)
        {
            if (oldIndex == newIndex) return;
            T item = Items[oldIndex];
            Items.RemoveAt(oldIndex);
            Items.Insert(newIndex, item);
            OnListChanged(new ListChangeEventArgs(ListChangeType.Moved, oldIndex, newIndex));
        }
        /// <summary>Replaces the first item that matches, or adds the item where none does.</summary>
        public void AddOrReplace(Predicate<T> match, T item)
        {
            for (int i = 0; i < Count; i++)
                if (match(this[i])) { this[i] = item; return; }
            Add(item);
        }
        public bool IsFirstItem(object item) => Count > 0 && Equals(this[0], item);
        public bool IsLastItem(object item) => Count > 0 && Equals(this[Count - 1], item);
    }
}

namespace DevExpress.Utils.Design
{
    /// <summary>An image that can show a small preview of itself.</summary>
    public interface IImagePreviewSupports
    {
        Image CreatePreview();
    }
}

namespace DevExpress.Utils
{
    /// <summary>An image of a collection: its name and its picture (a bitmap, or an SVG bitmap).</summary>
    public interface IImageInfo<out T>
    {
        string Name { get; }
        T Bitmap { get; }
        object Image { get; }
    }
    /// <summary>The image collections the designers load images into.</summary>
    public interface IImageCollectionBase
    {
        int ImageCount { get; }
        void ClearImages();
        IEnumerable<IImageInfo<object>> GetImageInfo();
    }
    public interface IImageCollection : IImageCollectionBase, IComponent
    {
        Size ImageSize { get; }
        void AddImage(Image image, string key);
        void AddImageStrip(Image strip);
    }
    public interface IImageCollection<out TImage, out TInfo> : IImageCollectionBase where TInfo : IImageInfo<TImage>
    {
        int Count { get; }
        ImageInfoCreator InfoCreator { get; }
        IEnumerable<TInfo> ImageInfos { get; }
    }
    public interface ISupportsListArrange
    {
        void Arrange();
    }
    /// <summary>A collection that holds images for several DPIs.</summary>
    public interface ISupportsHighDPI
    {
        IList<int> GetSupportedDPIList();
    }
    public static partial class DPIAwareInvariants
    {
        public const int DefaultDPI = 96;
        public static readonly int[] SupportedDPIs = { 96, 120, 144, 192 };
    }
    /// <summary>Which image sizes a DPI-aware collection takes: its image size scaled to one of its DPIs.</summary>
    public partial class DPIAwareImageCollectionHelper
    {
        readonly DPIAwareImageCollection collection;
        public DPIAwareImageCollectionHelper(DPIAwareImageCollection collection) { this.collection = collection; }
        public bool SupportsSize(Size size)
            => ((ISupportsHighDPI)collection).GetSupportedDPIList().Any(dpi => size == new Size(collection.ImageSize.Width * dpi / DPIAwareInvariants.DefaultDPI, collection.ImageSize.Height * dpi / DPIAwareInvariants.DefaultDPI));
    }
    [Flags]
    public enum SvgImageAttributes { Default = 0, Colored = 1, GrayScaled = 2, Office2013 = 4, SupportsCategorizationOnly = 8 }

    /// <summary>A raster image of a collection with the name (key) it is found by.</summary>
    public partial class ImageInfo : IImageInfo<object>
    {
        public ImageInfo() { }
        public ImageInfo(string name, Image image) { Name = name; Image = image; }
        public string Name { get; set; }
        public Image Image { get; set; }
        public string ImageKey => Name;
        object IImageInfo<object>.Bitmap => Image;
        object IImageInfo<object>.Image => Image;
        public override string ToString() => Name ?? "";
    }
    /// <summary>A vector image of a collection with its name.</summary>
    public partial class SvgImageInfo : IImageInfo<object>
    {
        public SvgImageInfo() { }
        public SvgImageInfo(string name, SvgBitmap bitmap) { Name = name; Bitmap = bitmap; }
        public string Name { get; set; }
        public SvgBitmap Bitmap { get; set; }
        public string Uri { get; set; }
        public SvgImage Image => Bitmap?.SvgImage;
        object IImageInfo<object>.Bitmap => Bitmap;
        object IImageInfo<object>.Image => Image;
        public override string ToString() => Name ?? "";
    }
    /// <summary>The image info types of a collection, and which of them implements a kind of info.</summary>
    public partial class ImageInfoCreator
    {
        public ImageInfoCreator(params Type[] types) { Types = types; }
        public Type[] Types { get; }
        public Type GetImplementedTypeFor<T>() => Types.FirstOrDefault(t => typeof(T).IsAssignableFrom(t));
    }
    public static partial class ImageInfoCreatorFactory
    {
        public static ImageInfoCreator CreateFor<T>(T collection)
        {
            if (typeof(UniversalImageCollection).IsAssignableFrom(typeof(T))) return new ImageInfoCreator(typeof(ImageInfo), typeof(SvgImageInfo));
            // The other sources' infos (gallery, project resources, referenced assemblies) are the designer assembly's.
            if (typeof(SvgImageCollection).IsAssignableFrom(typeof(T)))
                return new ImageInfoCreator(new[] { "DXGallerySvgImageInfo", "ProjectSvgImageInfo", "ProjectReferenceSvgImageInfo" }
                    .Select(n => Type.GetType("DevExpress.Utils.Design." + n + ", DevExpress.Design", false)).Where(t => t != null).Prepend(typeof(SvgImageInfo)).ToArray());
            return new ImageInfoCreator(typeof(ImageInfo));
        }
    }

    /// <summary>The images of a collection as image infos in order, each found by index or by key.</summary>
    public partial class InnerImagesList : List<ImageInfo> { }
    public partial class ImageCollectionImages : IList
    {
        readonly InnerImagesList inner = new InnerImagesList();
        public event EventHandler CollectionChanged;
        public InnerImagesList InnerImages => inner;
        public int Count => inner.Count;
        public Image this[int index] => index >= 0 && index < inner.Count ? inner[index].Image : null;
        public Image this[string key] => inner.FirstOrDefault(i => i.Name == key)?.Image;
        public string[] Keys => inner.Select(i => i.Name).ToArray();
        public int IndexOf(string key) => inner.FindIndex(i => i.Name == key);
        public void Add(Image image) => Add(image, null);
        public void Add(Image image, string key) => Insert(inner.Count, new ImageInfo(key, image));
        public void Insert(int index, ImageInfo info) { inner.Insert(index, info); OnChanged(); }
        public void RemoveAt(int index) { inner.RemoveAt(index); OnChanged(); }
        public void Clear() { inner.Clear(); OnChanged(); }
        protected void OnChanged() => CollectionChanged?.Invoke(this, EventArgs.Empty);
        static ImageInfo ToInfo(object value) => value as ImageInfo ?? (value is Image img ? new ImageInfo(null, img) : throw new ArgumentException("Not an image: " + value));
        int IList.Add(object value) { Insert(inner.Count, ToInfo(value)); return inner.Count - 1; }
        bool IList.Contains(object value) => ((IList)inner).Contains(value);
        int IList.IndexOf(object value) => ((IList)inner).IndexOf(value);
        void IList.Insert(int index, object value) => Insert(index, ToInfo(value));
        void IList.Remove(object value) { int i = ((IList)inner).IndexOf(value); if (i >= 0) RemoveAt(i); }
        object IList.this[int index] { get => inner[index]; set { inner[index] = ToInfo(value); OnChanged(); } }
        bool IList.IsReadOnly => false;
        bool IList.IsFixedSize => false;
        void ICollection.CopyTo(Array array, int index) => ((ICollection)inner).CopyTo(array, index);
        object ICollection.SyncRoot => inner;
        bool ICollection.IsSynchronized => false;
        public IEnumerator GetEnumerator() => inner.Select(i => i.Image).GetEnumerator();
    }

    public partial class ImageCollection : IImageCollection
    {
        public ImageCollection() : this(null) { }
        public int ImageCount => Images.Count;
        public void AddImage(Image image) => Images.Add(image);
        public void AddImage(Image image, string key) => Images.Add(image, key);
        public void ClearImages() => Images.Clear();
        public IEnumerable<IImageInfo<object>> GetImageInfo() => Images.InnerImages;
        /// <summary>Cuts a strip (images side by side at the collection's image size) into images and adds them.</summary>
        public void AddImageStrip(Image strip) => ImageCollectionUtils.AddImageStrip(this, strip);
        /// <summary>An image read from a file into memory (the file is not kept open); null when the file holds no image.</summary>
        public static Image ImageFromFile(string fileName)
        {
            try
            {
                using (var stream = new MemoryStream(File.ReadAllBytes(fileName))) return new Bitmap(Image.FromStream(stream));
            }
            catch (ArgumentException) { return null; }
        }
        /// <summary>The images of an image list (an ImageCollection or a Windows Forms ImageList).</summary>
        public static int GetImageListImageCount(object images)
        {
            if (images is ImageCollection c) return c.Images.Count;
            if (images is System.Windows.Forms.ImageList l) return l.Images.Count;
            if (images is SvgImageCollection s) return s.Count;
            return 0;
        }
        public static Image GetImageListImage(object images, int index)
        {
            if (index < 0) return null;
            if (images is ImageCollection c) return c.Images[index];
            if (images is System.Windows.Forms.ImageList l) return index < l.Images.Count ? l.Images[index] : null;
            if (images is SvgImageCollection s) return index < s.Count ? s.ImageInfos[index].Image?.Render() : null;
            return null;
        }
        public static string GetImageCollectionImageKey(object images, int index)
        {
            if (images is ImageCollection c) return index >= 0 && index < c.Images.Count ? c.Images.InnerImages[index].Name ?? "" : "";
            if (images is System.Windows.Forms.ImageList l) return index >= 0 && index < l.Images.Count ? l.Images.Keys[index] : "";
            if (images is SvgImageCollection s) return index >= 0 && index < s.Count ? s.ImageInfos[index].Name : "";
            return "";
        }
    }
    public partial class SharedImageCollection : Component
    {
        public SharedImageCollection() { }
        public SharedImageCollection(IContainer container) { container?.Add(this); }
        public ImageCollection ImageSource { get; } = new ImageCollection();
    }

    public static partial class ImageCollectionUtils
    {
        internal static void AddImageStrip(IImageCollection collection, Image strip)
        {
            if (strip == null) return;
            var size = collection.ImageSize;
            for (int x = 0; x + size.Width <= strip.Width; x += size.Width)
            {
                var image = new Bitmap(size.Width, Math.Min(size.Height, strip.Height));
                using (var g = Graphics.FromImage(image)) g.DrawImage(strip, new Rectangle(Point.Empty, image.Size), new Rectangle(x, 0, image.Width, image.Height), GraphicsUnit.Pixel);
                collection.AddImage(image, null);
            }
        }
        static readonly string[] frameworkTokens = { "b77a5c561934e089", "b03f5f7f11d50a3a", "31bf3856ad364e35", "cc7b13ffcd2ddd51", "adb9793829ddae60" };
        /// <summary>Whether a referenced assembly may hold images of the project (the framework's own assemblies do not).</summary>
        public static bool IsAcceptableImageResourceAssembly(string name, string publicKeyToken)
            => !string.IsNullOrEmpty(name) && !name.StartsWith("System", StringComparison.OrdinalIgnoreCase) && name != "mscorlib"
               && !frameworkTokens.Contains((publicKeyToken ?? "").ToLowerInvariant());
        /// <summary>Puts the loaded images into a collection (an info of the collection's kind as it is, so that it keeps
        /// where it came from): an image of a name the collection has replaces it, or, where the existing ones are to be
        /// kept, is left out.</summary>
        public static void DoMerge(IImageCollectionBase collection, IEnumerable<IImageInfo<object>> result, Type type, bool preserveSelected)
        {
            if (collection == null || result == null) return;
            foreach (var info in result.ToList())
            {
                switch (collection)
                {
                    case ImageCollection c:
                        {
                            int i = c.Images.IndexOf(info.Name);
                            if (i >= 0 && preserveSelected) break;
                            var image = info.Bitmap as Image ?? (info.Bitmap as SvgBitmap)?.Render(null);
                            if (i >= 0) c.Images.RemoveAt(i);
                            c.Images.Insert(i >= 0 ? i : c.Images.Count, info as ImageInfo ?? new ImageInfo(info.Name, image));
                            break;
                        }
                    case DPIAwareImageCollection d:
                        d.AddImage(info.Bitmap as Image ?? (info.Bitmap as SvgBitmap)?.Render(null), info.Name);
                        break;
                    case SvgImageCollection s:
                        {
                            var existing = s.ImageInfos.FirstOrDefault(x => x.Name == info.Name);
                            if (existing != null && preserveSelected) break;
                            if (existing != null) s.ImageInfos.Remove(existing);
                            var svg = info.Bitmap as SvgBitmap ?? (info.Bitmap is SvgImage img ? new SvgBitmap(img) : null);
                            if (svg != null) s.ImageInfos.Add(info as SvgImageInfo ?? new SvgImageInfo(info.Name, svg));
                            break;
                        }
                }
            }
        }
    }

    /// <summary>Where an image of a DPI-aware collection comes from: a named image.</summary>
    public partial class ImageLocator
    {
        public ImageLocator(ImageInfo imageInfo) { ImageInfo = imageInfo; }
        public ImageInfo ImageInfo { get; }
    }
    /// <summary>An image of a DPI-aware collection; it knows the list that holds it.</summary>
    public abstract partial class DPIAwareImageBase
    {
        protected DPIAwareImageBase(ImageLocator locator) { ImageLocator = locator; }
        public ImageLocator ImageLocator { get; }
        public ImageInfo ImageInfo => ImageLocator.ImageInfo;
        public Size Size => ImageInfo?.Image?.Size ?? Size.Empty;
        public string ImageKey => ImageInfo?.ImageKey;
        public IXtraCollection OwnerCollection { get; internal set; }
        public override string ToString() => ImageKey ?? "";
        /// <summary>The position of the image in its list.</summary>
        public int ImageID => OwnerCollection?.IndexOf(this) ?? throw new InvalidOperationException("The image is in no list.");
    }
    /// <summary>A variant of an image for a DPI.</summary>
    public partial class DPIAwareImage : DPIAwareImageBase
    {
        public DPIAwareImage(ImageLocator locator, int dpi) : base(locator) { DPI = dpi; }
        public int DPI { get; }
    }
    public partial class DPIAwareImageList : XtraCollection<DPIAwareImage>
    {
        protected override void OnItemInserted(DPIAwareImage item) => item.OwnerCollection = this;
    }
    /// <summary>An image of a DPI-aware collection (at 96 DPI) and its variants for other DPIs.</summary>
    public partial class DefaultImage : DPIAwareImageBase, IImagePreviewSupports
    {
        public DefaultImage(ImageLocator locator) : base(locator) { }
        public DPIAwareImageList ImageList { get; } = new DPIAwareImageList();
        public bool ContainsImage(DPIAwareImageBase image) => image == this || image is DPIAwareImage a && ImageList.Contains(a);
        /// <summary>The image for a DPI: the variant made for it, or this image at 96 DPI.</summary>
        public DPIAwareImageBase GetAwareImage(int dpi) => (DPIAwareImageBase)ImageList.FirstOrDefault(i => i.DPI == dpi) ?? (dpi == DPIAwareInvariants.DefaultDPI ? this : null);
        public bool IsSupportedDPI(int dpi) => GetAwareImage(dpi) != null;
        Image IImagePreviewSupports.CreatePreview() => ImageInfo?.Image == null ? null : new Bitmap(ImageInfo.Image, 16, 16);
    }
    public partial class DefaultImageList : XtraCollection<DefaultImage>
    {
        protected override void OnItemInserted(DefaultImage item) => item.OwnerCollection = this;
    }
    /// <summary>A collection of images, each with variants for DPIs.</summary>
    public partial class DPIAwareImageCollection : Component, IImageCollection, ISupportsListArrange, ISupportsHighDPI
    {
        IList<int> ISupportsHighDPI.GetSupportedDPIList() => DPIAwareInvariants.SupportedDPIs;
        public DPIAwareImageCollection() { }
        public DPIAwareImageCollection(IContainer container) { container?.Add(this); }
        [Editor("DevExpress.Utils.Design.DPIAwareImageCollectionEditor, DevExpress.Design", typeof(UITypeEditor))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public DefaultImageList Images { get; } = new DefaultImageList();
        public Size ImageSize { get; set; } = new Size(16, 16);
        public int ImageCount => Images.Count;
        public void AddImage(Image image, string key) => Images.Add(new DefaultImage(new ImageLocator(new ImageInfo(key, image))));
        public void AddImageStrip(Image strip) => ImageCollectionUtils.AddImageStrip(this, strip);
        public void ClearImages() => Images.Clear();
        public IEnumerable<IImageInfo<object>> GetImageInfo() => Images.Select(i => (IImageInfo<object>)i.ImageInfo);
        public void Assign(ImageCollection source)
        {
            Images.Clear();
            if (source == null) return;
            ImageSize = source.ImageSize;
            foreach (var info in source.Images.InnerImages) AddImage(info.Image, info.Name);
        }
        /// <summary>Orders the images by key.</summary>
        void ISupportsListArrange.Arrange()
        {
            var ordered = Images.OrderBy(i => i.ImageKey, StringComparer.OrdinalIgnoreCase).ToList();
            for (int i = 0; i < ordered.Count; i++) { int at = Images.IndexOf(ordered[i]); if (at != i) Images.Move(at, i); }
        }
    }

    /// <summary>The vector images of a collection, in order.</summary>
    public partial class SvgImageInfoCollection : System.Collections.ObjectModel.Collection<SvgImageInfo> { }
    /// <summary>A collection of SVG images by name.</summary>
    [Designer("DevExpress.Utils.Design.SvgImageCollectionDesigner, DevExpress.Design")]
    [DesignerSerializer("DevExpress.Utils.Design.ImageCollectionCodeDomSerializerBase, DevExpress.Design", "System.ComponentModel.Design.Serialization.CodeDomSerializer, System.Design")]
    public partial class SvgImageCollection : Component, IImageCollection<object, IImageInfo<object>>, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        public SvgImageCollection() { }
        public SvgImageCollection(IContainer container) { container?.Add(this); }
        [Editor("DevExpress.Utils.Design.SvgImageInfoCollectionEditor, DevExpress.Design", typeof(UITypeEditor))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public SvgImageInfoCollection ImageInfos { get; } = new SvgImageInfoCollection();
        public Size ImageSize { get; set; } = new Size(16, 16);
        public int Count => ImageInfos.Count;
        public int ImageCount => Count;
        public SvgImage this[int index] => ImageInfos[index].Image;
        public SvgImage this[string name] => ImageInfos.FirstOrDefault(i => i.Name == name)?.Image;
        public void Add(string name, SvgImage image) => ImageInfos.Add(new SvgImageInfo(name, new SvgBitmap(image)));
        /// <summary>Adds an image by the URI of a library image; the image itself is not shipped, so only its name and URI are kept.</summary>
        public void Add(string name, string uri) => ImageInfos.Add(new SvgImageInfo(name, null) { Uri = uri });
        public ImageInfoCreator InfoCreator => ImageInfoCreatorFactory.CreateFor(this);
        public void ClearImages() => ImageInfos.Clear();
        public IEnumerable<IImageInfo<object>> GetImageInfo() => ImageInfos;
        IEnumerable<IImageInfo<object>> IImageCollection<object, IImageInfo<object>>.ImageInfos => ImageInfos;
    }
    /// <summary>The raster and vector images of a collection, in order.</summary>
    public partial class UniversalImageInfoCollection : System.Collections.ObjectModel.Collection<IImageInfo<object>> { }
    [Designer("DevExpress.Utils.Design.UniversalImageCollectionDesigner, DevExpress.Design")]
    public partial class UniversalImageCollection : Component, IImageCollection<object, IImageInfo<object>>
    {
        public UniversalImageCollection() { }
        public UniversalImageCollection(IContainer container) { container?.Add(this); }
        [Editor("DevExpress.Utils.Design.UniversalImageInfoCollectionEditor, DevExpress.Design", typeof(UITypeEditor))]
        public UniversalImageInfoCollection ImageInfos { get; } = new UniversalImageInfoCollection();
        public int Count => ImageInfos.Count;
        public int ImageCount => Count;
        public ImageInfoCreator InfoCreator => ImageInfoCreatorFactory.CreateFor(this);
        public void ClearImages() => ImageInfos.Clear();
        public IEnumerable<IImageInfo<object>> GetImageInfo() => ImageInfos;
        IEnumerable<IImageInfo<object>> IImageCollection<object, IImageInfo<object>>.ImageInfos => ImageInfos;
    }
}
