// Stand-in for DevExpress run-time utilities (DevExpress.Utils.Base, .Helpers, .Serializing, .Editors, .About,
// .CommonDialogs, .Registrator): equatable/cloneable objects, reflection on
// private fields, serialization attributes, the flags editor, and the usage log.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace DevExpress.Utils.Base
{
    // Equality by EqualsTo, for objects of one type.
    public abstract class EquatableObject<T> : IEquatable<T> where T : class
    {
        protected abstract bool EqualsTo(T other);
        public bool Equals(T other)
        {
            if (ReferenceEquals(other, null)) return false;
            return ReferenceEquals(this, other) || EqualsTo(other);
        }
        public override bool Equals(object obj)
        {
            return Equals(obj as T);
        }
        public override int GetHashCode()
        {
            return base.GetHashCode();
        }
    }

    // Copies through CloneCore.
    public abstract class CloneableObject<T> : EquatableObject<T>, ICloneable where T : class
    {
        protected abstract T CloneCore();
        public T Clone() { return CloneCore(); }
        object ICloneable.Clone() { return CloneCore(); }
    }

    public static class HashCodeHelper
    {
        public static int CalculateGeneric(params int[] hashCodes)
        {
            unchecked
            {
                int hash = 17;
                foreach (int code in hashCodes) hash = hash * 31 + code;
                return hash;
            }
        }
    }
}

namespace DevExpress.Utils.Helpers
{
    // Private fields by name, for the design-time code that reaches into framework controls.
    public static class NativeField
    {
        const BindingFlags AnyInstance = BindingFlags.Instance | BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic;

        // A field of a framework class by name; where Mono keeps the value in a property of its own, that property's
        // backing field (isLocalizable: <IsLocalizable>k__BackingField).
        public static FieldInfo Try(Type type, string name)
        {
            for (Type t = type; t != null; t = t.BaseType)
            {
                FieldInfo field = t.GetField(name, AnyInstance | BindingFlags.DeclaredOnly);
                if (field != null) return field;
            }
            return string.IsNullOrEmpty(name) || name.StartsWith("<") ? null : Try(type, "<" + char.ToUpperInvariant(name[0]) + name.Substring(1) + ">k__BackingField");
        }

        public static FieldInfo Ensure(Type type, string name)
        {
            FieldInfo field = Try(type, name);
            if (field == null) throw new MissingFieldException(type != null ? type.FullName : null, name);
            return field;
        }
    }

    public static class NativeField<T>
    {
        public static FieldInfo Try(string name) { return NativeField.Try(typeof(T), name); }
        public static FieldInfo Ensure(string name) { return NativeField.Ensure(typeof(T), name); }
    }

    public enum IconSizeType { Small, Medium, Large, ExtraLarge }

    // A folder or file browser's data: the rows of the current folder.
    public interface IImageBrowserDataLayer
    {
        object DataSource { get; }
        void SetPath(string path);
        object GetRow(int dataIndex);
    }

    public static class FileSystemHelper
    {
        static int GetSize(IconSizeType size)
        {
            switch (size)
            {
                case IconSizeType.Small: return 16;
                case IconSizeType.Medium: return 32;
                case IconSizeType.Large: return 48;
                default: return 256;
            }
        }

        // The shell's icon of a file or folder at the size asked for (a folder's is a plain drawn folder); a file whose icon
        // the system cannot give gets an empty image of fallbackSize.
        public static Image GetImage(string path, IconSizeType size, Size fallbackSize)
        {
            int side = GetSize(size);
            if (Directory.Exists(path))
            {
                var folder = new Bitmap(side, side);
                using (var g = Graphics.FromImage(folder))
                using (var brush = new SolidBrush(Color.FromArgb(232, 184, 72)))
                {
                    g.FillRectangle(brush, 0, side / 8, side / 2, side / 4);
                    g.FillRectangle(brush, 0, side / 4, side, side * 5 / 8);
                }
                return folder;
            }
            if (File.Exists(path))
            {
                try
                {
                    using (Icon icon = Icon.ExtractAssociatedIcon(path))
                    {
                        if (icon != null) return new Bitmap(icon.ToBitmap(), side, side);
                    }
                }
                catch (ArgumentException) { }
                catch (System.ComponentModel.Win32Exception) { }
                catch (NotImplementedException) { }
            }
            return new Bitmap(fallbackSize.Width, fallbackSize.Height);
        }
    }
}

namespace DevExpress.Utils.Serializing
{
    public enum XtraSerializationVisibility { Hidden, Visible, Content, Collection, Reference, SimpleCollection, NameCollection }

    // Marks a property for DevExpress's XML layout serializer, and how it is written.
    [AttributeUsage(AttributeTargets.Property | AttributeTargets.Field)]
    public class XtraSerializableProperty : Attribute
    {
        public XtraSerializableProperty() : this(XtraSerializationVisibility.Visible) { }
        public XtraSerializableProperty(XtraSerializationVisibility visibility) { Visibility = visibility; }
        public XtraSerializationVisibility Visibility { get; private set; }
    }

    // An object that stands for another (the one its properties belong to).
    public interface IDXObjectWrapper
    {
        object SourceObject { get; }
    }
}

namespace DevExpress.Utils.Editors
{
    // The drop-down of a flags enum property: a checked list of its values (AllowField chooses which).
    public class AttributesEditor : UITypeEditor
    {
        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context) { return UITypeEditorEditStyle.DropDown; }

        protected virtual void SetupListBox(CheckedListBox listBox) { }

        protected virtual bool AllowField(object instance, FieldInfo field) { return true; }

        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
        {
            var service = provider.GetService<IWindowsFormsEditorService>();
            Type enumType = value != null ? value.GetType() : context != null && context.PropertyDescriptor != null ? context.PropertyDescriptor.PropertyType : null;
            if (service == null || enumType == null || !enumType.IsEnum) return value;
            long current = value != null ? Convert.ToInt64(value) : 0;
            object instance = context != null ? context.Instance : null;
            using (var listBox = new CheckedListBox { BorderStyle = BorderStyle.None })
            {
                SetupListBox(listBox);
                var fields = enumType.GetFields(BindingFlags.Public | BindingFlags.Static).Where(f => AllowField(instance, f)).ToArray();
                foreach (FieldInfo field in fields)
                {
                    long flag = Convert.ToInt64(field.GetValue(null));
                    if (flag != 0) listBox.Items.Add(field.Name, (current & flag) == flag);
                }
                service.DropDownControl(listBox);
                long result = 0;
                foreach (string name in listBox.CheckedItems) result |= Convert.ToInt64(Enum.Parse(enumType, name));
                return Enum.ToObject(enumType, result);
            }
        }
    }
}

namespace DevExpress.Utils.About
{
    // The usage log of the design-time tools: nothing is kept or sent.
    public sealed class UAlgo
    {
        public static readonly UAlgo Default = new UAlgo();
        UAlgo() { }
        public void DoEvent(int category, int kind, string message) { }
        public void DoEventObject(int category, int kind, object component) { }
    }
}

namespace DevExpress.Utils.CommonDialogs
{
    public static class XtraDialogsRuntimeProvider
    {
        // The assemblies a project references to use the skinned file and folder dialogs: in this stand-in, the one
        // that holds them.
        public static readonly string[] XtraDialogsAssemblies = { typeof(XtraDialogsRuntimeProvider).Assembly.GetName().Name };
    }
}

namespace DevExpress.Utils.CommonDialogs.Internal
{
    public static class StylesHelper
    {
        // Whether a dialog style value picks the skinned dialogs (the "Skin" style).
        public static bool IsSkinnableDialogStyle(object style)
        {
            return style != null && string.Equals(style.ToString(), "Skin", StringComparison.OrdinalIgnoreCase);
        }
    }
}

namespace DevExpress.Utils.Registrator
{
    public static class RegistratorHelper
    {
        // The designer host the editors' registration would ask for design-time services; nothing in the stand-in asks.
        public static void SetServiceProvider(IServiceProvider serviceProvider) { }
    }
}

namespace DevExpress.Utils.Operator
{
    // The object behind a property grid's instance: a wrapper's source object, the first of several selected.
    public static class DXObjectWrapper
    {
        public static object GetInstance(ITypeDescriptorContext context)
        {
            object instance = context != null ? context.Instance : null;
            var many = instance as object[];
            if (many != null) instance = many.Length > 0 ? many[0] : null;
            var wrapper = instance as DevExpress.Utils.Serializing.IDXObjectWrapper;
            return wrapper != null ? wrapper.SourceObject : instance;
        }
    }

    // Names the property of the same component that holds the image list an image index refers to.
    [AttributeUsage(AttributeTargets.Property)]
    public class ImageListAttribute : Attribute
    {
        public ImageListAttribute(string name) { Name = name; }
        public string Name { get; private set; }
    }
}
