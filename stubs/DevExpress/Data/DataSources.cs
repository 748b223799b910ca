// Stand-in for DevExpress data-source components (DevExpress.Data, .Linq, .PLinq, .ODataLinq, .Controls): the server-mode,
// instant-feedback, PLINQ, OData, real-time, virtual and unbound sources keep their settings and hand their element
// type's rows on through IListSource; the Windows Forms designer finds their 006 designers, editors and converters
// through their attributes.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing.Design;
using System.Globalization;
using System.Linq;

namespace DevExpress.Data.Helpers
{
    // The element type of a data source: offered from the types of the project (ITypeDiscoveryService), shown and
    // parsed by full name (ITypeResolutionService first).
    public class ElementTypeConverter : TypeConverter
    {
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            return sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);
        }

        public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
        {
            var name = value as string;
            if (name == null) return base.ConvertFrom(context, culture, value);
            name = name.Trim();
            if (name.Length == 0 || name == "(none)") return null;
            Type type = DevExpress.Data.Internal.TypesHelper.GetTypeFromResolutionService(context, name) ?? Type.GetType(name, false) ?? GetStandardTypes(context).FirstOrDefault(t => t.FullName == name || t.Name == name);
            if (type == null) throw new FormatException(string.Format(CultureInfo.CurrentCulture, "The type '{0}' is not found.", name));
            return type;
        }

        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
        {
            if (destinationType == typeof(string))
            {
                var type = value as Type;
                return type != null ? type.FullName : "(none)";
            }
            return base.ConvertTo(context, culture, value, destinationType);
        }

        public override bool GetStandardValuesSupported(ITypeDescriptorContext context) { return true; }

        public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
        {
            return new StandardValuesCollection(GetStandardTypes(context).OrderBy(t => t.FullName).ToArray());
        }

        protected virtual bool IsElementType(Type type)
        {
            return type.IsPublic && type.IsClass && !type.IsAbstract && !typeof(Delegate).IsAssignableFrom(type) && !typeof(Attribute).IsAssignableFrom(type);
        }

        IEnumerable<Type> GetStandardTypes(ITypeDescriptorContext context)
        {
            return DevExpress.Data.Internal.TypesHelper.GetTypesFromSolution(context).Where(IsElementType).Distinct();
        }
    }

    // The rows of a data source: the objects a source enumerates, or none when only the element type is known.
    public abstract class ElementTypeSourceBase : Component, IListSource, ITypedList
    {
        protected abstract Type RowTypeCore { get; }
        protected virtual IEnumerable Rows { get { return null; } }

        bool IListSource.ContainsListCollection { get { return false; } }

        /// <summary>
        /// Every row of Rows is copied into one ArrayList at once in this stub, whereas
        /// DevExpress's server-mode sources fetch rows in pages from their queryable only as the
        /// bound control needs them.
        /// </summary>
        IList IListSource.GetList()
        {
            var list = new ArrayList();
            if (Rows != null) foreach (var row in Rows) list.Add(row);
            return list;
        }

        PropertyDescriptorCollection ITypedList.GetItemProperties(PropertyDescriptor[] listAccessors)
        {
            return RowTypeCore != null ? TypeDescriptor.GetProperties(RowTypeCore) : PropertyDescriptorCollection.Empty;
        }

        string ITypedList.GetListName(PropertyDescriptor[] listAccessors)
        {
            return RowTypeCore != null ? RowTypeCore.Name : string.Empty;
        }
    }
}

namespace DevExpress.Data.Linq.Helpers
{
    public class LinqServerModeSourceObjectTypeConverter : DevExpress.Data.Helpers.ElementTypeConverter { }
}

namespace DevExpress.Data.Linq
{
    [Designer("DevExpress.Design.ServerModeSourceDesigner, DevExpress.Design")]
    public class LinqServerModeSource : DevExpress.Data.Helpers.ElementTypeSourceBase
    {
        [DefaultValue(null), TypeConverter(typeof(Helpers.LinqServerModeSourceObjectTypeConverter))]
        public Type ElementType { get; set; }
        [DefaultValue(""), Editor("DevExpress.Design.ServerModeSourceKeyExpressionEditor, DevExpress.Design", typeof(UITypeEditor))]
        public string KeyExpression { get; set; } = "";
        [DefaultValue(null)]
        public IQueryable QueryableSource { get; set; }
        protected override Type RowTypeCore { get { return ElementType; } }
        protected override IEnumerable Rows { get { return QueryableSource; } }
    }

    /// <summary>
    /// This stub has no GetQueryable event and does not override Rows, so its list is always empty;
    /// DevExpress's LinqInstantFeedbackSource loads rows in the background from the queryable that
    /// event supplies.
    /// </summary>
    [Designer("DevExpress.Design.InstantFeedbackSourceDesigner, DevExpress.Design")]
    public class LinqInstantFeedbackSource : DevExpress.Data.Helpers.ElementTypeSourceBase
    {
        [DefaultValue(null), TypeConverter(typeof(Helpers.LinqServerModeSourceObjectTypeConverter))]
        public Type DesignTimeElementType { get; set; }
        [DefaultValue(""), Editor("DevExpress.Design.InstantFeedbackSourceKeyExpressionEditor, DevExpress.Design", typeof(UITypeEditor))]
        public string KeyExpression { get; set; } = "";
        protected override Type RowTypeCore { get { return DesignTimeElementType; } }
    }
}

namespace DevExpress.Data.PLinq.Helpers
{
    public class PLinqServerModeSourceObjectTypeConverter : DevExpress.Data.Helpers.ElementTypeConverter { }
}

namespace DevExpress.Data.PLinq
{
    [Designer("DevExpress.Design.PLinqServerModeSourceDesigner, DevExpress.Design")]
    public class PLinqServerModeSource : DevExpress.Data.Helpers.ElementTypeSourceBase
    {
        [DefaultValue(null), TypeConverter(typeof(Helpers.PLinqServerModeSourceObjectTypeConverter))]
        public Type ElementType { get; set; }
        [DefaultValue(null)]
        public IEnumerable Source { get; set; }
        protected override Type RowTypeCore { get { return ElementType; } }
        protected override IEnumerable Rows { get { return Source; } }
    }

    /// <summary>
    /// This stub has no GetEnumerable event and does not override Rows, so no rows are listed;
    /// DevExpress's PLinqInstantFeedbackSource takes its rows from the enumerable that event
    /// supplies.
    /// </summary>
    [Designer("DevExpress.Design.PLinqInstantFeedbackSourceDesigner, DevExpress.Design")]
    public class PLinqInstantFeedbackSource : DevExpress.Data.Helpers.ElementTypeSourceBase
    {
        [DefaultValue(null), TypeConverter(typeof(Helpers.PLinqServerModeSourceObjectTypeConverter))]
        public Type DesignTimeElementType { get; set; }
        protected override Type RowTypeCore { get { return DesignTimeElementType; } }
    }
}

namespace DevExpress.Data.ODataLinq.Helpers
{
    public class ODataServerModeSourceObjectTypeConverter : DevExpress.Data.Helpers.ElementTypeConverter { }
}

namespace DevExpress.Data.ODataLinq
{
    [Designer("DevExpress.Design.ODataServerModeSourceDesigner, DevExpress.Design")]
    public class ODataServerModeSource : DevExpress.Data.Helpers.ElementTypeSourceBase
    {
        [DefaultValue(null), TypeConverter(typeof(Helpers.ODataServerModeSourceObjectTypeConverter))]
        public Type ElementType { get; set; }
        [DefaultValue(""), Editor("DevExpress.Design.ServerModeSourceKeyExpressionEditor, DevExpress.Design", typeof(UITypeEditor))]
        public string KeyExpression { get; set; } = "";
        // The element type's properties the source loads, separated by ';' (empty: whole objects).
        [DefaultValue(""), Editor("DevExpress.Design.ODataServerModeSourcePropertiesEditor, DevExpress.Design", typeof(UITypeEditor))]
        public string Properties { get; set; } = "";
        [DefaultValue(null)]
        public IQueryable Query { get; set; }
        protected override Type RowTypeCore { get { return ElementType; } }
        protected override IEnumerable Rows { get { return Query; } }
    }

    [Designer("DevExpress.Design.ODataServerModeSourceDesigner, DevExpress.Design")]
    public class ODataInstantFeedbackSource : DevExpress.Data.Helpers.ElementTypeSourceBase
    {
        [DefaultValue(null), TypeConverter(typeof(Helpers.ODataServerModeSourceObjectTypeConverter))]
        public Type DesignTimeElementType { get; set; }
        [DefaultValue(""), Editor("DevExpress.Design.InstantFeedbackSourceKeyExpressionEditor, DevExpress.Design", typeof(UITypeEditor))]
        public string KeyExpression { get; set; } = "";
        [DefaultValue(""), Editor("DevExpress.Design.ODataServerModeSourcePropertiesEditor, DevExpress.Design", typeof(UITypeEditor))]
        public string Properties { get; set; } = "";
        protected override Type RowTypeCore { get { return DesignTimeElementType; } }
    }
}

namespace DevExpress.Data
{
    // Rows from a data source that another thread may change: its listed properties (';'-separated) are shown.
    public class RealTimeSource : Component, IListSource
    {
        [DefaultValue(null), AttributeProvider(typeof(IListSource))]
        public object DataSource { get; set; }
        [DefaultValue(""), Editor("DevExpress.Design.RealTimeSourcePropertiesEditor, DevExpress.Design", typeof(UITypeEditor))]
        public string DisplayableProperties { get; set; } = "";
        bool IListSource.ContainsListCollection { get { return false; } }
        /// <summary>
        /// The data source's list is handed on as it is in this stub; DevExpress's RealTimeSource
        /// instead collects changes made on other threads and applies them to its own copy on the
        /// UI thread.
        /// </summary>
        IList IListSource.GetList()
        {
            return System.Windows.Forms.ListBindingHelper.GetList(DataSource) as IList ?? new ArrayList();
        }
    }

    // Rows of RowType that the application supplies on demand (through its own events, not raised here).
    [Designer("DevExpress.Design.VirtualServerModeSourceDesigner, DevExpress.Design")]
    public class VirtualServerModeSource : DevExpress.Data.Helpers.ElementTypeSourceBase
    {
        [DefaultValue(null), TypeConverter(typeof(DevExpress.Data.PLinq.Helpers.PLinqServerModeSourceObjectTypeConverter))]
        public Type RowType { get; set; }
        protected override Type RowTypeCore { get { return RowType; } }
    }

    // A source whose rows are only counted and whose properties are declared in Properties; the values come from the
    // application (ValueNeeded), default values otherwise.
    [Designer("DevExpress.Design.UnboundSourceDesigner, DevExpress.Design")]
    public class UnboundSource : Component, IListSource, ITypedList
    {
        readonly UnboundSourcePropertyCollection properties = new UnboundSourcePropertyCollection();

        [DefaultValue(0)]
        public int RowCount { get; set; }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Editor("DevExpress.Design.UnboundSourcePropertiesEditor, DevExpress.Design", typeof(UITypeEditor))]
        public UnboundSourcePropertyCollection Properties { get { return properties; } }

        public event EventHandler<UnboundSourceValueNeededEventArgs> ValueNeeded;

        public object GetValue(int row, UnboundSourceProperty property)
        {
            var e = new UnboundSourceValueNeededEventArgs(row, property);
            var handler = ValueNeeded;
            if (handler != null) handler(this, e);
            return e.Value;
        }

        bool IListSource.ContainsListCollection { get { return false; } }

        IList IListSource.GetList()
        {
            return Enumerable.Range(0, RowCount).Select(i => (object)new UnboundSourceRow(i)).ToList();
        }

        PropertyDescriptorCollection ITypedList.GetItemProperties(PropertyDescriptor[] listAccessors)
        {
            return new PropertyDescriptorCollection(properties.Select(p => (PropertyDescriptor)new UnboundSourcePropertyDescriptor(this, p)).ToArray());
        }

        string ITypedList.GetListName(PropertyDescriptor[] listAccessors) { return Site != null ? Site.Name : string.Empty; }

        sealed class UnboundSourceRow
        {
            public UnboundSourceRow(int index) { Index = index; }
            public int Index { get; private set; }
        }

        sealed class UnboundSourcePropertyDescriptor : PropertyDescriptor
        {
            readonly UnboundSource source;
            readonly UnboundSourceProperty property;
            public UnboundSourcePropertyDescriptor(UnboundSource source, UnboundSourceProperty property) : base(property.Name, null)
            {
                this.source = source;
                this.property = property;
            }
            public override Type ComponentType { get { return typeof(UnboundSourceRow); } }
            public override bool IsReadOnly { get { return true; } }
            public override Type PropertyType { get { return property.PropertyType; } }
            public override bool CanResetValue(object component) { return false; }
            public override object GetValue(object component)
            {
                var value = source.GetValue(((UnboundSourceRow)component).Index, property);
                return value ?? (PropertyType.IsValueType ? Activator.CreateInstance(PropertyType) : null);
            }
            public override void ResetValue(object component) { }
            /// <summary>
            /// Rows cannot be edited in this stub; DevExpress's UnboundSource passes edited values
            /// to the application through its ValuePushed event.
            /// </summary>
            public override void SetValue(object component, object value) { throw new NotSupportedException(); }
            public override bool ShouldSerializeValue(object component) { return false; }
        }
    }

    public class UnboundSourceValueNeededEventArgs : EventArgs
    {
        public UnboundSourceValueNeededEventArgs(int rowIndex, UnboundSourceProperty property)
        {
            RowIndex = rowIndex;
            Property = property;
        }
        public int RowIndex { get; private set; }
        public UnboundSourceProperty Property { get; private set; }
        public string PropertyName { get { return Property.Name; } }
        public object Value { get; set; }
    }

    public class UnboundSourcePropertyCollection : Collection<UnboundSourceProperty>
    {
    }

    // A property of an UnboundSource's rows.
    public class UnboundSourceProperty
    {
        public UnboundSourceProperty() : this(string.Empty, typeof(string)) { }
        public UnboundSourceProperty(string name, Type propertyType)
        {
            Name = name;
            PropertyType = propertyType;
        }
        [DefaultValue("")]
        public string Name { get; set; }
        [TypeConverter(typeof(DevExpress.Data.Helpers.ElementTypeConverter))]
        public Type PropertyType { get; set; }
        public override string ToString() { return Name; }
    }
}

namespace DevExpress.Data.Controls
{
    public enum ControlRows { All, Selected, Visible }

    // A control whose rows another control can show.
    public interface IControlRowSource
    {
        IList GetRows(ControlRows rows);
    }

    // The rows of a control (All, Selected, Visible) as a data source.
    public class ControlRowSource : Component, IListSource
    {
        [DefaultValue(null)]
        public IControlRowSource Control { get; set; }
        [DefaultValue(ControlRows.All)]
        public ControlRows ControlRows { get; set; }
        bool IListSource.ContainsListCollection { get { return false; } }
        IList IListSource.GetList()
        {
            return Control != null ? Control.GetRows(ControlRows) : new ArrayList();
        }
    }
}
