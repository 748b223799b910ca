// Stand-in for DevExpress (WinForms part): DevExpress.LookAndFeel and DevExpress.LookAndFeel.Helpers, as the
// design-time code (006) uses them. A look and feel keeps its style, skin and palette (or follows its parent or the
// default one) and raises StyleChanged when they change; the skin colours come from the skin manager.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Skins;
using DevExpress.Utils;

namespace DevExpress.LookAndFeel
{
    public enum LookAndFeelStyle { Flat, UltraFlat, Style3D, Office2003, WindowsXP, Skin }
    public enum CommonColors { Control, ControlText, Window, WindowText, DisabledText, Highlight, HighlightText, Info, InfoText, Menu, MenuText }

    public interface ISupportLookAndFeel
    {
        UserLookAndFeel LookAndFeel { get; }
    }

    /// <summary>The style and skin a control is shown with. With UseDefaultLookAndFeel set it follows its parent
    /// look and feel, or the default one.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    [Editor("DevExpress.Utils.Design.UserLookAndFeelUITypeEditor, DevExpress.Design", typeof(UITypeEditor))]
    public partial class UserLookAndFeel : ISkinProvider, IDisposable
    {
        static UserLookAndFeel defaultLookAndFeel;
        LookAndFeelStyle style = LookAndFeelStyle.Skin;
        string skinName = SkinManager.DefaultSkinName, paletteName = "";
        bool useDefault = true;
        DefaultBoolean touchUIMode = DefaultBoolean.Default;
        float touchScaleFactor = 1f;
        UserLookAndFeel parent;

        public UserLookAndFeel(object ownerControl) { OwnerControl = ownerControl; }
        /// <summary>The application's look and feel, which the others follow by default. The design-time host may
        /// put its own (a derived class) in its place.</summary>
        public static UserLookAndFeel Default
        {
            get => defaultLookAndFeel ?? (defaultLookAndFeel = new UserLookAndFeel(null) { useDefault = false });
            set => defaultLookAndFeel = value;
        }
        [Browsable(false)] public object OwnerControl { get; }
        public event EventHandler StyleChanged;

        [DefaultValue(LookAndFeelStyle.Skin)]
        public LookAndFeelStyle Style { get => style; set { if (style == value) return; style = value; OnChanged(); } }
        [Editor("DevExpress.Utils.Design.SkinNameUITypeEditor, DevExpress.Design", typeof(UITypeEditor))]
        public string SkinName { get => skinName; set { value = value ?? ""; if (skinName == value) return; skinName = value; OnChanged(); } }
        [DefaultValue(true)]
        public bool UseDefaultLookAndFeel { get => useDefault; set { if (useDefault == value) return; useDefault = value; OnChanged(); } }
        [DefaultValue(DefaultBoolean.Default)]
        public DefaultBoolean TouchUIMode { get => touchUIMode; set { if (touchUIMode == value) return; touchUIMode = value; OnChanged(); } }
        [DefaultValue(1f)]
        public float TouchScaleFactor { get => touchScaleFactor; set { if (touchScaleFactor == value) return; touchScaleFactor = value; OnChanged(); } }

        /// <summary>The look and feel this one follows while UseDefaultLookAndFeel is set.</summary>
        [Browsable(false)]
        public UserLookAndFeel ParentLookAndFeel
        {
            get => parent;
            set
            {
                if (parent == value || value == this) return;
                if (parent != null) parent.StyleChanged -= OnParentChanged;
                parent = value;
                if (parent != null) parent.StyleChanged += OnParentChanged;
                if (useDefault) OnChanged();
            }
        }
        /// <summary>The look and feel whose settings are in force: this one, or the one it follows.</summary>
        [Browsable(false)]
        public UserLookAndFeel ActiveLookAndFeel => !useDefault || this == Default ? this : (parent ?? Default).ActiveLookAndFeel;
        [Browsable(false)] public string ActiveSkinName => ActiveLookAndFeel.skinName;
        [Browsable(false)] public string ActiveSvgPaletteName => ActiveLookAndFeel.paletteName;
        string ISkinProvider.SkinName => ActiveSkinName;

        public void SetSkinStyle(string skinName) => SetSkinStyle(skinName, "");
        public void SetSkinStyle(string skinName, string paletteName)
        {
            BeginUpdate();
            style = LookAndFeelStyle.Skin;
            this.skinName = skinName ?? "";
            this.paletteName = paletteName ?? "";
            useDefault = false;
            EndUpdate();
        }
        public void SetStyle(LookAndFeelStyle style, bool useWindowsXPTheme, bool useDefaultLookAndFeel)
        {
            BeginUpdate();
            this.style = style;
            useDefault = useDefaultLookAndFeel;
            EndUpdate();
        }
        /// <summary>Back to the defaults: the default skin, following the default look and feel.</summary>
        public virtual void Reset()
        {
            BeginUpdate();
            style = LookAndFeelStyle.Skin; skinName = SkinManager.DefaultSkinName; paletteName = "";
            useDefault = this != Default; touchUIMode = DefaultBoolean.Default; touchScaleFactor = 1f;
            EndUpdate();
        }
        public virtual void Assign(UserLookAndFeel source)
        {
            if (source == null) return;
            BeginUpdate();
            style = source.style; skinName = source.skinName; paletteName = source.paletteName;
            useDefault = source.useDefault; touchUIMode = source.touchUIMode; touchScaleFactor = source.touchScaleFactor;
            EndUpdate();
        }
        /// <summary>Tells the controls that follow this look and feel to take its settings again.</summary>
        public void UpdateStyleSettings() => StyleChanged?.Invoke(this, EventArgs.Empty);
        public virtual bool ShouldSerialize() => style != LookAndFeelStyle.Skin || skinName != SkinManager.DefaultSkinName || paletteName != "" || !useDefault
            || touchUIMode != DefaultBoolean.Default || touchScaleFactor != 1f;

        int updateCount;
        public void BeginUpdate() => updateCount++;
        public void EndUpdate()
        {
            if (--updateCount > 0) return;
            updateCount = 0;
            OnChanged();
        }
        void OnParentChanged(object sender, EventArgs e) { if (useDefault) OnChanged(); }
        protected virtual void OnChanged()
        {
            if (updateCount > 0) return;
            StyleChanged?.Invoke(this, EventArgs.Empty);
        }
        public void Dispose() => ParentLookAndFeel = null;
        public override string ToString() => style == LookAndFeelStyle.Skin ? ActiveSkinName : style.ToString();
    }

    /// <summary>The skins' named colours: each is a colour named "@Name" that takes its value from the active skin.</summary>
    public static partial class DXSkinColors
    {
        public static readonly ForeColors ForeColors = new ForeColors();
        public static readonly FillColors FillColors = new FillColors();
        public static readonly IconColors IconColors = new IconColors();
    }
    public abstract partial class DXSkinColorSet
    {
        protected static Color Named(string name) => Color.FromName("@" + name);
        /// <summary>The colours of the set, each by its "@Name".</summary>
        public IEnumerable<Color> InnerColors => GetType().GetProperties().Where(p => p.PropertyType == typeof(Color)).Select(p => (Color)p.GetValue(this, null));
    }
    public partial class ForeColors : DXSkinColorSet
    {
        public Color ControlText => Named("ControlText");
        public Color WindowText => Named("WindowText");
        public Color DisabledText => Named("DisabledText");
        public Color Question => Named("Question");
        public Color Information => Named("Information");
        public Color Warning => Named("Warning");
        public Color Critical => Named("Critical");
        public Color Success => Named("Success");
    }
    public partial class FillColors : DXSkinColorSet
    {
        public Color Primary => Named("Primary");
        public Color Question => Named("Question");
        public Color Warning => Named("Warning");
        public Color Critical => Named("Critical");
        public Color Success => Named("Success");
    }
    public partial class IconColors : DXSkinColorSet
    {
        public Color Blue => Named("Primary");
        public Color Red => Named("Critical");
        public Color Yellow => Named("Warning");
        public Color Green => Named("Success");
    }

    public static partial class LookAndFeelHelper
    {
        /// <summary>A system colour as the skin of a look and feel has it (the system colour where it has none).</summary>
        public static Color GetSystemColor(UserLookAndFeel lookAndFeel, Color systemColor)
        {
            if (!systemColor.IsSystemColor) return systemColor;
            var c = CommonSkins.GetSkin(lookAndFeel ?? UserLookAndFeel.Default).Colors.GetColor(systemColor.Name);
            return c.IsEmpty ? systemColor : c;
        }
    }

    /// <summary>Keeps the look and feel of the design surface: its root follows the host's choice.</summary>
    public partial class LookAndFeelService : ILookAndFeelService
    {
        public UserLookAndFeel LookAndFeel { get; private set; }
        public virtual void InitializeRootLookAndFeel(UserLookAndFeel lookAndFeel)
        {
            LookAndFeel = lookAndFeel;
            if (lookAndFeel != null && lookAndFeel != UserLookAndFeel.Default) lookAndFeel.ParentLookAndFeel = UserLookAndFeel.Default;
        }
        public virtual void UpdateRootLookAndFeel() => LookAndFeel?.UpdateStyleSettings();
    }
}

namespace DevExpress.LookAndFeel.Helpers
{
    public static partial class ControlContainerLookAndFeelHelper
    {
        /// <summary>Makes the look and feel of each child (that has one) follow the given one.</summary>
        public static void UpdateControlChildrenLookAndFeel(Control control, UserLookAndFeel lookAndFeel)
        {
            if (control == null) return;
            foreach (Control child in control.Controls)
            {
                if (child is ISupportLookAndFeel s && s.LookAndFeel != null && s.LookAndFeel != lookAndFeel) s.LookAndFeel.ParentLookAndFeel = lookAndFeel;
                UpdateControlChildrenLookAndFeel(child, lookAndFeel);
            }
        }
    }
}

namespace DevExpress.Utils
{
    /// <summary>The design host's look-and-feel service: it sets up the root look and feel of a designer's window.</summary>
    public interface ILookAndFeelService
    {
        void InitializeRootLookAndFeel(DevExpress.LookAndFeel.UserLookAndFeel lookAndFeel);
        void UpdateRootLookAndFeel();
    }
}
