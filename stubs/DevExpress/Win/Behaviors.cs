// Stand-in for DevExpress (WinForms part): DevExpress.Utils.Behaviors (behaviors, their settings and the manager that
// attaches them to components) and DevExpress.Utils.Animation (transitions), as the design-time code (006) uses them.
// A behavior type names the component types it applies to; the manager keeps each component's behaviors and offers
// them as the component's Behaviors property. The behaviors keep their settings; they do not act on the component.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DevExpress.Utils.Behaviors.Common;

namespace DevExpress.Utils.Behaviors
{
    /// <summary>Decides which settings of a behavior a target offers.</summary>
    public interface IBehaviorPropertiesFilter
    {
        bool ShowProperty(BehaviorProperties properties, string propertyName);
        bool AllowProperty(BehaviorProperties properties, string propertyName);
    }
    public interface IBehaviorPropertiesWithEvents
    {
        IComponent GetEventsStorage();
        void SetEventsStorage(IComponent storage);
        IComponent CreateEventsStorage();
    }
    public interface IBehaviorWithEvents
    {
        IBehaviorPropertiesWithEvents Properties { get; }
    }

    /// <summary>The settings of a behavior: its public read/write properties, copied and compared as a whole.</summary>
    public abstract partial class BehaviorProperties
    {
        internal IEnumerable<PropertyInfo> Settings => GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance).Where(p => p.CanRead && p.CanWrite && p.GetIndexParameters().Length == 0);
        public virtual void Assign(BehaviorProperties source)
        {
            if (source == null) return;
            foreach (var p in Settings)
                if (p.DeclaringType.IsInstanceOfType(source)) p.SetValue(this, p.GetValue(source, null), null);
        }
        public void Assign(Behavior behavior) => Assign(behavior?.Properties);
        internal object[] GetValues() => Settings.Select(p => p.GetValue(this, null)).ToArray();
        internal void SetValues(object[] values)
        {
            int i = 0;
            foreach (var p in Settings)
            {
                if (values == null || i >= values.Length) break;
                p.SetValue(this, values[i++], null);
            }
        }
        internal bool IsDefault() => GetValues().SequenceEqual(((BehaviorProperties)Activator.CreateInstance(GetType())).GetValues());
    }
    /// <summary>Settings whose events are handled through a component of their own on the design surface.</summary>
    public abstract partial class BehaviorPropertiesWithEvents : BehaviorProperties, IBehaviorPropertiesWithEvents
    {
        IComponent storage;
        public IComponent GetEventsStorage() => storage;
        public void SetEventsStorage(IComponent storage) => this.storage = storage;
        public virtual IComponent CreateEventsStorage() => new Component();
    }

    /// <summary>A behavior of a component: its settings and the component type (source) it was made for.</summary>
    [TypeConverter("DevExpress.Utils.Behavior.Design.BehaviorTypeConverter, DevExpress.Design")]
    public abstract partial class Behavior : IDisposable
    {
        BehaviorProperties properties;
        protected Behavior() { }
        protected internal BehaviorProperties Properties => properties ?? (properties = CreateProperties());
        protected abstract BehaviorProperties CreateProperties();
        /// <summary>The component type the behavior was made for.</summary>
        public Type SourceType { get; private set; }
        /// <summary>Makes a behavior of a type for a source type, its settings given in the order of the settings type.</summary>
        public static Behavior Create(Type behaviorType, Type behaviorSourceType, params object[] properties)
        {
            if (behaviorType == null || !typeof(Behavior).IsAssignableFrom(behaviorType) || behaviorType.IsAbstract)
                throw new ArgumentException("Not a behavior type: " + behaviorType, nameof(behaviorType));
            var behavior = (Behavior)Activator.CreateInstance(behaviorType, true);
            behavior.SourceType = behaviorSourceType;
            if (properties != null && properties.Length == 1 && properties[0] is object[] packed) properties = packed;
            behavior.Properties.SetValues(properties);
            return behavior;
        }
        /// <summary>New settings (at their defaults) of a behavior type.</summary>
        public static BehaviorProperties CreateProperties(Type behaviorType) => ((Behavior)Activator.CreateInstance(behaviorType, true)).CreateProperties();
        /// <summary>What makes the behavior again: its type, its source type and its settings.</summary>
        public object[] GetSerializerParameters() => new object[] { GetType(), SourceType, Properties.GetValues() };
        public void Assign(BehaviorProperties source) => Properties.Assign(source);
        public void Reset() => properties = CreateProperties();
        public bool ShouldSerialize() => !Properties.IsDefault();
        public virtual void Dispose() { }
        public override string ToString() => GetType().Name;
    }

    /// <summary>Attaches behaviors to the components of a container; each component it can extend gets a Behaviors
    /// property.</summary>
    [Designer("DevExpress.Utils.Behavior.Design.BehaviorManagerDesigner, DevExpress.Design")]
    [TypeConverter("DevExpress.Utils.Behavior.Design.BehaviorManagerTypeConverter, DevExpress.Design")]
    [ProvideProperty("Behaviors", typeof(IComponent))]
    public partial class BehaviorManager : Component, IExtenderProvider
    {
        /// <summary>The behavior types and the component types each applies to.</summary>
        static readonly List<KeyValuePair<Type, Type>> registrations = new List<KeyValuePair<Type, Type>>
        {
            new KeyValuePair<Type, Type>(typeof(ScrollAnnotationsBehavior), typeof(DataGridView)),
            new KeyValuePair<Type, Type>(typeof(ScrollAnnotationsBehavior), typeof(TreeView)),
            new KeyValuePair<Type, Type>(typeof(ScrollAnnotationsBehavior), typeof(ListControl)),
            new KeyValuePair<Type, Type>(typeof(PersistenceBehavior), typeof(Form)),
            new KeyValuePair<Type, Type>(typeof(PersistenceBehavior), typeof(UserControl)),
        };
        static BehaviorManager defaultManager;
        readonly List<KeyValuePair<IComponent, Behavior>> attached = new List<KeyValuePair<IComponent, Behavior>>();
        public BehaviorManager() { }
        public BehaviorManager(IContainer container) : this() { container?.Add(this); }
        /// <summary>A manager of no container, for asking which behaviors a component type can have.</summary>
        public static BehaviorManager Default => defaultManager ?? (defaultManager = new BehaviorManager());

        public IEnumerable<Type> GetAvailableBehaviorTypes() => registrations.Select(r => r.Key).Distinct();
        public IEnumerable<Type> GetAvailableBehaviorTypes(Type componentType) => registrations.Where(r => componentType != null && r.Value.IsAssignableFrom(componentType)).Select(r => r.Key).Distinct();
        /// <summary>The component types (sources) a behavior type is made for that fit a component type.</summary>
        public IEnumerable<Type> GetAvailableBehaviorSourceTypes(Type componentType, Type behaviorType) => registrations.Where(r => r.Key == behaviorType && componentType != null && r.Value.IsAssignableFrom(componentType)).Select(r => r.Value);

        [Editor("DevExpress.Utils.Behavior.Design.BehaviorCollectionEditor, DevExpress.Design", typeof(UITypeEditor))]
        [TypeConverter("DevExpress.Utils.Behavior.Design.BehaviorArrayTypeConverter, DevExpress.Design")]
        [Category("Behavior"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public Behavior[] GetBehaviors(IComponent component) => attached.Where(a => a.Key == component).Select(a => a.Value).ToArray();
        public void SetBehaviors(IComponent component, Behavior[] behaviors)
        {
            attached.RemoveAll(a => a.Key == component);
            if (behaviors == null) return;
            foreach (var b in behaviors.Where(b => b != null)) attached.Add(new KeyValuePair<IComponent, Behavior>(component, b));
        }
        public Behavior[] GetAllBehaviors() => attached.Select(a => a.Value).ToArray();
        public IComponent GetAttachedComponent(Behavior behavior) => attached.FirstOrDefault(a => a.Value == behavior).Key;
        public void ClearBehaviors() => attached.Clear();
        public bool CanExtend(object extendee) => extendee is IComponent c && c != this && GetAvailableBehaviorTypes(c.GetType()).Any();
        protected override void Dispose(bool disposing)
        {
            if (disposing) { foreach (var a in attached) a.Value.Dispose(); attached.Clear(); }
            base.Dispose(disposing);
        }
    }

    public partial class ScrollAnnotationsBehaviorProperties : BehaviorProperties
    {
        [Editor("DevExpress.Utils.Behavior.Design.ScrollAnnotationTypeEditor, DevExpress.Design", typeof(UITypeEditor))]
        public ScrollAnnotationType Annotations { get; set; } = ScrollAnnotationType.FocusedRow | ScrollAnnotationType.SearchResults;
    }
    /// <summary>Marks places of a list on its scroll bar (the focused row, search results, errors...).</summary>
    [DisplayName("Scroll Annotations")]
    public partial class ScrollAnnotationsBehavior : Behavior
    {
        protected override BehaviorProperties CreateProperties() => new ScrollAnnotationsBehaviorProperties();
    }
    [Flags]
    public enum ScrollAnnotationType { None = 0, FocusedRow = 1, SelectedRows = 2, SearchResults = 4, Errors = 8, Custom = 16 }
}

namespace DevExpress.Utils.Behaviors.Common
{
    public enum Storage { Registry, File }

    public partial class PersistenceBehaviorProperties : BehaviorProperties
    {
        public Storage Storage { get; set; } = Storage.Registry;
        [Editor("DevExpress.Utils.Behavior.Design.PersistencePathUITypeEditor, DevExpress.Design", typeof(UITypeEditor))]
        public string Path { get; set; } = "";
    }
    /// <summary>Keeps the layout of a form or user control between runs (in the registry or a file).</summary>
    [DisplayName("Persistence")]
    public partial class PersistenceBehavior : Behavior
    {
        protected override BehaviorProperties CreateProperties() => new PersistenceBehaviorProperties();
    }
}

namespace DevExpress.Utils.Behaviors.DesignTime
{
    /// <summary>What the collection editor of behaviors edits in place of a behavior.</summary>
    public interface IBehaviorWrapper { }
}

namespace DevExpress.Utils.Animation
{
    /// <summary>An animated change of a control's content.</summary>
    public partial class Transition
    {
        public Control Control { get; set; }
        public override string ToString() => Control?.Name ?? "Transition";
    }
    public partial class TransitionCollection : System.Collections.ObjectModel.Collection<Transition> { }
    /// <summary>Holds the transitions of controls (no animation is drawn here).</summary>
    [Designer("DevExpress.Utils.Design.TransitionManagerDesigner, DevExpress.Design")]
    public partial class TransitionManager : Component
    {
        public TransitionManager() { }
        public TransitionManager(IContainer container) { container?.Add(this); }
        [Editor("DevExpress.Utils.Design.TransitionCollectionEditor, DevExpress.Design", typeof(UITypeEditor))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public TransitionCollection Transitions { get; } = new TransitionCollection();
    }
}
