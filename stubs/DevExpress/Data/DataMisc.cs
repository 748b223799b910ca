// Stand-in for further DevExpress run-time types that the design-time code names: the comparative source, data
// controller and list adapter of DevExpress.Data, project resource folder behaviour, the XML layout serializer,
// image helpers and the editors' accessible objects.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Xml.Linq;

namespace DevExpress.Data
{
    public enum ShowValues { All, Differences }

    public enum UnboundColumnType { Bound, Integer, Decimal, DateTime, String, Boolean, Object }

    // Named by the design-time code only for the assembly that holds them.
    public interface IListAdapter { }
    public class CurrencyDataController : IListAdapter { }

    // The rows of its data source as they are; ShowValues and the calculated columns are settings the designer edits
    // (no snapshot of earlier rows is taken to compare with).
    [Designer("DevExpress.Utils.Design.ComparativeSourceDesigner, DevExpress.Design")]
    public class ComparativeSource : Component, IListSource
    {
        public ComparativeSource() { CalculatedColumns = new CalculatedColumnCollection(this); }
        [AttributeProvider(typeof(IListSource)), DefaultValue(null), Category("Data")]
        public object DataSource { get; set; }
        [DefaultValue(ShowValues.All)]
        public ShowValues ShowValues { get; set; }
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public CalculatedColumnCollection CalculatedColumns { get; }

        bool IListSource.ContainsListCollection { get { return false; } }

        IList IListSource.GetList()
        {
            return ListBindingHelper.GetList(DataSource) as IList ?? new ArrayList();
        }
    }
}

namespace DevExpress.Data.Design
{
    // Where a project puts an image file added to its resources.
    public enum ResourcesFolderBehavior { AddNone, AddToResourcesFolder, AddToSameFolder, SameAsResXFile }
}

namespace DevExpress.Utils.Serializing
{
    [Flags]
    public enum AppearanceViewModelState { None = 0, IsEditedAppearance = 1, AllowDelete = 2, AllowSave = 4 }

    // Writes an object's [XtraSerializableProperty] properties to an XML file (Content properties as nested elements) and
    // reads them back into an object.
    public class XmlXtraSerializer
    {
        public void SerializeObject(object obj, string path, string appName)
        {
            var root = new XElement("XtraSerializer", new XAttribute("application", appName ?? string.Empty));
            Write(root, obj);
            string folder = Path.GetDirectoryName(Path.GetFullPath(path));
            Directory.CreateDirectory(folder);
            new XDocument(root).Save(path);
        }

        public bool DeserializeObject(object obj, string path, string appName)
        {
            if (!File.Exists(path)) return false;
            var root = XDocument.Load(path).Root;
            if (root == null || (string)root.Attribute("application") != (appName ?? string.Empty)) return false;
            Read(root, obj);
            return true;
        }

        static IEnumerable<PropertyDescriptor> GetProperties(object obj)
        {
            return TypeDescriptor.GetProperties(obj).Cast<PropertyDescriptor>().Where(p => p.Attributes[typeof(XtraSerializableProperty)] != null);
        }

        static XtraSerializationVisibility GetVisibility(PropertyDescriptor property)
        {
            return ((XtraSerializableProperty)property.Attributes[typeof(XtraSerializableProperty)]).Visibility;
        }

        static void Write(XElement element, object obj)
        {
            foreach (PropertyDescriptor property in GetProperties(obj))
            {
                object value = property.GetValue(obj);
                if (value == null) continue;
                var child = new XElement("Property", new XAttribute("name", property.Name));
                if (GetVisibility(property) == XtraSerializationVisibility.Content) Write(child, value);
                else child.Value = property.Converter.ConvertToInvariantString(value) ?? string.Empty;
                element.Add(child);
            }
        }

        static void Read(XElement element, object obj)
        {
            foreach (PropertyDescriptor property in GetProperties(obj))
            {
                var child = element.Elements("Property").FirstOrDefault(e => (string)e.Attribute("name") == property.Name);
                if (child == null) continue;
                if (GetVisibility(property) == XtraSerializationVisibility.Content)
                {
                    object value = property.GetValue(obj);
                    if (value != null) Read(child, value);
                }
                else if (!property.IsReadOnly)
                    property.SetValue(obj, property.Converter.ConvertFromInvariantString(child.Value));
            }
        }
    }
}

namespace DevExpress.Utils.Helpers
{
    public static class ColoredImageHelper
    {
        // The image in shades of color: each pixel keeps its alpha and brightness.
        public static Image GetColoredImage(Image image, Color color)
        {
            var source = new Bitmap(image);
            var result = new Bitmap(source.Width, source.Height, PixelFormat.Format32bppArgb);
            for (int y = 0; y < source.Height; y++)
            {
                for (int x = 0; x < source.Width; x++)
                {
                    Color pixel = source.GetPixel(x, y);
                    float brightness = pixel.GetBrightness();
                    result.SetPixel(x, y, Color.FromArgb(pixel.A, (int)(color.R * brightness), (int)(color.G * brightness), (int)(color.B * brightness)));
                }
            }
            source.Dispose();
            return result;
        }
    }

    public static class ImageMetadataHelper
    {
        const int KeywordsTagId = 0x9C9E;

        // The keywords an image carries in its metadata (Windows XP keywords tag), or an empty string.
        public static string LoadTags(Image image)
        {
            if (image == null || !image.PropertyIdList.Contains(KeywordsTagId)) return string.Empty;
            var bytes = image.GetPropertyItem(KeywordsTagId).Value;
            return System.Text.Encoding.Unicode.GetString(bytes).TrimEnd('\0');
        }
    }
}

namespace DevExpress.Accessibility
{
    // The accessible object of a popup editor: its control's name, value and the drop-down role.
    public class PopupEditAccessible : Control.ControlAccessibleObject
    {
        public PopupEditAccessible(Control owner) : base(owner) { }
        public override AccessibleRole Role { get { return AccessibleRole.ComboBox; } }
        public override string Value
        {
            get { return Owner.Text; }
            set { Owner.Text = value; }
        }
    }
}
