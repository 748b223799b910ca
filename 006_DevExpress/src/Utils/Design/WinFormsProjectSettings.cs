/*
 * Models the appearance settings of a WinForms project, such as skin, palette, font, DPI mode and
 * UI modes, together with the small value objects that hold each choice. Each value object derives
 * from ConfigurationObjectBase and supplies equality, cloning and a parameter string. The
 * "Default" subclasses are kept as shared instances in DefaultWinFormsProjectSettings. These
 * shared instances clone to themselves, equal only themselves and emit an empty parameter string.
 * WinFormsProjectSettings starts from those shared defaults, compares field by field and clones by
 * copying every field. Its custom palette list is cloned item by item. The read-only collections
 * find items by case-insensitive name and can fall back to a caller-supplied item.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Text;
using DevExpress.Skins;
using DevExpress.Utils.Base;
using DevExpress.Utils.Design.Extensions;
using DevExpress.Utils.DPI;
using DevExpress.Utils.Editors;
using DevExpress.Utils.Extensions;
using DevExpress.Utils.Layout;
using DevExpress.XtraEditors;
namespace DevExpress.Utils.Design {
    [DebuggerDisplay("WinFormsProjectSettings")]
    public class WinFormsProjectSettings : CloneableObject<WinFormsProjectSettings> {
        SkinItem skin;
        bool useTouchUI;
        bool useCompactUI;
        PaletteItem palette;
        ApplicationFont font;
        bool useDirectX;
        DpiAwarenessMode dpiAwareMode;
        bool registerUserSkins;
        bool registerBonusSkins;
        float touchScaleFactor;
        FontBehaviorType fontBehavior;
        /// <summary>
        /// Owned list of custom palettes. The property exposes this same instance without a setter,
        /// so callers edit it in place.
        /// </summary>
        List<CustomPaletteItem> customPalettes;

        /// <summary>
        /// Every field starts from a shared default instance. Because those defaults equal only
        /// themselves, a new object counts as default only while it still holds these exact
        /// references. The custom palette list gets a fresh empty list instead of the static empty
        /// array.
        /// </summary>
        public WinFormsProjectSettings() {
            skin = DefaultWinFormsProjectSettings.Skin;
            palette = DefaultWinFormsProjectSettings.Palette;
            font = DefaultWinFormsProjectSettings.AppFont;
            registerUserSkins = DefaultWinFormsProjectSettings.RegisterUserSkins;
            registerBonusSkins = DefaultWinFormsProjectSettings.RegisterBonusSkins;
            fontBehavior = DefaultWinFormsProjectSettings.FontBehavior;
            useDirectX = DefaultWinFormsProjectSettings.UseDirectX;
            dpiAwareMode = DefaultWinFormsProjectSettings.DpiAwarenessMode;
            useTouchUI = DefaultWinFormsProjectSettings.UseTouchUI;
            useCompactUI = DefaultWinFormsProjectSettings.UseCompactUI;
            touchScaleFactor = DefaultWinFormsProjectSettings.TouchScaleFactor;
            customPalettes = new List<CustomPaletteItem>();
        }
        public SkinItem Skin {
            get { return skin; }
            set { skin = value; }
        }
        public PaletteItem Palette {
            get { return palette; }
            set { palette = value; }
        }
        public bool RegisterUserSkins {
            get { return registerUserSkins; }
            set { registerUserSkins = value; }
        }
        public bool RegisterBonusSkins {
            get { return registerBonusSkins; }
            set { registerBonusSkins = value; }
        }
        public ApplicationFont Font {
            get { return font; }
            set { font = value; }
        }
        public FontBehaviorType FontBehavior {
            get { return fontBehavior; }
            set { fontBehavior = value; }
        }
        public bool UseDirectX {
            get { return useDirectX; }
            set { useDirectX = value; }
        }
        public DpiAwarenessMode DpiAwarenessMode {
            get { return dpiAwareMode; }
            set { dpiAwareMode = value; }
        }
        public bool UseTouchUI {
            get { return useTouchUI; }
            set { useTouchUI = value; }
        }
        public bool UseCompactUI {
            get { return useCompactUI; }
            set { useCompactUI = value; }
        }
        public float TouchScaleFactor {
            get { return touchScaleFactor; }
            set { touchScaleFactor = value; }
        }
        public List<CustomPaletteItem> CustomPalettes {
            get { return customPalettes; }
        }
        /// <summary>
        /// Custom palettes are compared pairwise in list order, so the same palettes in a different
        /// order make the settings unequal. The scale factor uses MathHelper.AreEqual rather than
        /// ==.
        /// </summary>
        protected override bool EqualsTo(WinFormsProjectSettings other) {
            return EqualityHelper.AreEqual(skin, other.skin) && EqualityHelper.AreEqual(palette, other.palette)
                && registerUserSkins == other.registerUserSkins && registerBonusSkins == other.registerBonusSkins
                && EqualityHelper.AreEqual(font, other.font) && EqualityHelper.AreEqual(fontBehavior, other.fontBehavior)
                && useDirectX == other.useDirectX && useTouchUI == other.useTouchUI && useCompactUI == other.useCompactUI
                && EqualityHelper.AreEqual(dpiAwareMode, other.dpiAwareMode)
                && MathHelper.AreEqual(touchScaleFactor, other.touchScaleFactor)
                && CustomPalettes.EqualsTo(other.CustomPalettes);
        }
        /// <summary>
        /// Starts from a default-initialized object and then overwrites every field through Assign.
        /// </summary>
        protected override WinFormsProjectSettings CloneCore() {
            var value = new WinFormsProjectSettings();
            value.Assign(this);
            return value; 
        }
        /// <summary>
        /// Value-type fields are copied directly, and object fields go through
        /// CloneHelper.CloneValue. Default items return themselves from CloneCore, so a clone keeps
        /// the shared default references and still compares equal to the source.
        /// </summary>
        void Assign(WinFormsProjectSettings other) {
            useDirectX = other.useDirectX;
            useTouchUI = other.useTouchUI;
            useCompactUI = other.useCompactUI;
            registerUserSkins = other.registerUserSkins;
            registerBonusSkins = other.registerBonusSkins;
            dpiAwareMode = other.dpiAwareMode;
            touchScaleFactor = other.touchScaleFactor;
            skin = CloneHelper.CloneValue<WinFormsProjectSettings, SkinItem>(other, x => x.skin);
            font = CloneHelper.CloneValue<WinFormsProjectSettings, ApplicationFont>(other, x => x.font);
            fontBehavior = CloneHelper.CloneValue<WinFormsProjectSettings, FontBehaviorType>(other, x => x.fontBehavior);
            palette = CloneHelper.CloneValue<WinFormsProjectSettings, PaletteItem>(other, x => x.palette);
            // Builds a new list of cloned items, so adding to or removing from the clone's list
            // leaves the source's list unchanged.
            customPalettes = new List<CustomPaletteItem>(other.CustomPalettes.Select(x => (CustomPaletteItem)x.Clone()));
        }
        /// <summary>
        /// Reflects over public instance properties to produce text like
        /// "UseDirectX:False;TouchScaleFactor:2;". CustomPalettes prints the list's type name
        /// rather than its items.
        /// </summary>
        public override string ToString() {
            StringBuilder sb = new StringBuilder();
            foreach(PropertyInfo property in this.GetType().GetProperties(BindingFlags.Instance|BindingFlags.Public)) {
                object value = property.GetValue(this, null);
                sb.AppendFormat("{0}:{1};",property.Name, value != null ? value.ToString() : "null");
            }
            return sb.ToString();
        }
        public static WinFormsProjectSettings CreateDefaultSettings() {
            return new WinFormsProjectSettings();
        }
    }
    /// <summary>
    /// Holds the shared default instances and the predicates that test whether a value is the
    /// default. Default value objects compare by reference, so these exact instances must be used
    /// for a setting to count as default.
    /// </summary>
    static class DefaultWinFormsProjectSettings {
        public static readonly DefaultSkinItem Skin = new DefaultSkinItem();
        public static readonly DefaultPaletteItem Palette = new DefaultPaletteItem();
        public static readonly DefaultApplicationFont AppFont = new DefaultApplicationFont();
        public static readonly DefaultFontBehaviorType FontBehavior = new DefaultFontBehaviorType();
        public static readonly CustomFontBehaviorType CustomFontBehavior = new CustomFontBehaviorType();
        public static readonly DefaultDpiAwarenessMode DpiAwarenessMode = new DefaultDpiAwarenessMode();
        public static readonly bool UseDirectX = false;
        public static readonly bool UseTouchUI = false;
        public static readonly bool UseCompactUI = false;
        public static readonly bool RegisterUserSkins = false;
        public static readonly bool RegisterBonusSkins = false;
        public static readonly float TouchScaleFactor = 2f;
        /// <summary>
        /// Represents the default of no custom palettes. The settings constructor builds its own
        /// empty list rather than using this array.
        /// </summary>
        public static readonly CustomPaletteItem[] CustomPalettes = new CustomPaletteItem[] { };

        /// <summary>
        /// Compares against the name reported by the default skin item, which looks up the "Basic"
        /// skin.
        /// </summary>
        public static bool IsDefaultSkin(string skinName) {
            return EqualityHelper.AreEqual(skinName, Skin.Name);
        }
        /// <summary>
        /// Checks against the skin's default SVG palette name, not against the "(Default)" name of
        /// DefaultPaletteItem.
        /// </summary>
        public static bool IsDefaultPalette(string paletteName) {
            return EqualityHelper.AreEqual(paletteName, DevExpress.Skins.Skin.DefaultSkinPaletteName);
        }
        public static bool IsDefaultFont(ApplicationFont font) {
            return IsDefaultFont(font.Family, font.Size);
        }
        /// <summary>
        /// Both the family and the size must match the values FontUtils reports now. The size is
        /// compared with MathHelper's tolerance.
        /// </summary>
        public static bool IsDefaultFont(string family, float fontSz) {
            return EqualityHelper.AreEqual(family, FontUtils.GetDefaultFontFamily())
                && MathHelper.AreEqual(fontSz, FontUtils.GetDefaultFontSize());
        }
        /// <summary>
        /// Uses FontFamily.Name, so a font whose requested family was substituted is tested under
        /// the substituted name.
        /// </summary>
        public static bool IsDefaultFont(System.Drawing.Font font) {
            return IsDefaultFont(font.FontFamily.Name, font.Size);
        }
        public static bool IsDefaultFontBehavior(FontBehaviorType fontBehavior) {
            return FontBehavior.Equals(fontBehavior);
        }
        /// <summary>
        /// CustomFontBehaviorType inherits reference-identity equality, so the custom instance and
        /// the default one stay distinct even though both wrap the same behavior value.
        /// </summary>
        public static bool IsCustomFontBehavior(FontBehaviorType fontBehavior) {
            return CustomFontBehavior.Equals(fontBehavior);
        }
        /// <summary>
        /// Chooses the shared default behavior when the font matches the system default font, and
        /// the shared custom behavior otherwise.
        /// </summary>
        public static FontBehaviorType GetDefaultBehavior(ApplicationFont font) {
            return IsDefaultFont(font) ? FontBehavior : CustomFontBehavior;
        }
        public static bool IsDefaultUseDirectX(bool value) {
            return value == UseDirectX;
        }
        public static bool IsDefaultUseTouchUI(bool value) {
            return value == UseTouchUI;
        }
        public static bool IsDefaultUseCompactUI(bool value) {
            return value == UseCompactUI;
        }
        public static bool IsDefaultRegisterUserSkins(bool value) {
            return value == RegisterUserSkins;
        }
        public static bool IsDefaultRegisterBonusSkins(bool value) {
            return value == RegisterBonusSkins;
        }
        public static bool IsDefaultTouchScaleFactor(float value) {
            // Uses a tolerance of 0.0001, so 2.00005 counts as default but 2.001 does not.
            return Math.Abs(value - TouchScaleFactor)<= 0.0001;
        }
        public static bool IsDefaultCustomPalettes(CustomPaletteItem[] value) {
            // Only an empty array is default, and a null array throws.
            return value.Length == 0;
        }
    }
    /// <summary>
    /// Subclasses supply BuildParams, and outside callers reach it through RequestParams.
    /// </summary>
    public abstract class ConfigurationObjectBase<T> : CloneableObject<T>
    where T : class {
        protected abstract string BuildParams();
        public ConfigurationObjectBase() {
        }
        public string RequestParams() {
            return BuildParams();
        }
    }
    public static class ConfigurationObjectExtensions {
        public static string GetParams<T>(this ConfigurationObjectBase<T> @this) where T : class {
            // A null object yields an empty string, the same output the Default items produce.
            return @this == null ? string.Empty : @this.RequestParams();
        }
    }
    [DebuggerDisplay("SkinItem(Name:{Name})")]
    public class SkinItem : ConfigurationObjectBase<SkinItem> {
        readonly SkinContainer skin;
        public SkinItem(SkinContainer skin) {
            // Rejects a null container. This also covers the name-based constructor when the skin
            // lookup yields null.
            Guard.ArgumentNotNull(skin, "skin");
            this.skin = skin;
        }
        public SkinItem(string skinStyle)
            : this(SkinManager.Default.Skins[skinStyle]) {
        }
        /// <summary>
        /// Returns an empty collection for skins without a default SVG palette. For vector skins it
        /// returns DefaultPaletteItem first, then one regular item per custom SVG palette sorted by
        /// name. For example, custom palettes "Zest" and "Aqua" give [(Default), Aqua, Zest].
        /// </summary>
        public PaletteItemCollection LoadPalettes() {
            if(!skin.CommonSkin.IsVectorBasedSkin())
                return new PaletteItemCollection(new PaletteItem[0]);

            var palettes = skin.CommonSkin.CustomSvgPalettes.Select(x => new PaletteItem(x.Key.Name)).OrderBy(x => x.Name);

            List<PaletteItem> all = DefaultWinFormsProjectSettings.Palette.Yield().Concat(palettes).ToList();
            return new PaletteItemCollection(all);
        }
        public bool RemoveCustomPalette(PaletteItem paletteItem) {
            // Matches with ==, which is case-sensitive, unlike the case-insensitive lookups in the
            // collections below. Only the first match is removed.
            var item = skin.CommonSkin.CustomSvgPalettes.Keys.FirstOrDefault(key => key.Name == paletteItem.Name);
            if(item == null)
                return false;
            skin.CommonSkin.CustomSvgPalettes.Remove(item);
            return true;
        }
        public bool UpdateCustomPalette(PaletteItem paletteItem, Utils.Svg.SvgPalette svgPalette) {
            var item = skin.CommonSkin.CustomSvgPalettes.Keys.FirstOrDefault(key => key.Name == paletteItem.Name);
            if(item == null)
                return false;
            // Removing and re-adding the same key object keeps the palette's key while replacing
            // the SVG palette. The method returns false when no key has that name.
            skin.CommonSkin.CustomSvgPalettes.Remove(item);
            skin.CommonSkin.CustomSvgPalettes.Add(item, svgPalette);
            return true;
        }
        public string Name { get { return skin.SkinName; } }
        public virtual bool Compact { get { return false; } }
        /// <summary>
        /// Returns true when the skin has any custom SVG palette or a default SVG palette.
        /// </summary>
        public bool ContainsPalettes() {
            if(skin.CommonSkin.CustomSvgPalettes.Any())
                return true;

            return (CommonSkin.SvgPalettes[Skin.DefaultSkinPaletteName] != null);
        }
        public Skin CommonSkin { get { return skin.CommonSkin; } }
        protected override bool EqualsTo(SkinItem other) {
            // Requires the exact SkinItem type, so a compact or default item never equals a plain
            // one. Plain items are equal only when they wrap the same container reference.
            if(other.GetType() != typeof(SkinItem)) return false;
            return other.skin == skin;
        }
        protected override SkinItem CloneCore() {
            // The clone shares the same skin container.
            return new SkinItem(skin);
        }
        protected override string BuildParams() {
            return "Skin/" + Name;
        }
        public override string ToString() {
            return Name;
        }
    }
    [DebuggerDisplay("CompactSkinItem(Name:{Name})")]
    public class CompactSkinItem : SkinItem {
        readonly SkinItem ownerItem;
        /// <summary>
        /// Looks the container up again by the owner's name, and stores the owner for equality and
        /// cloning.
        /// </summary>
        public CompactSkinItem(SkinItem ownerItem)
            : base(ownerItem.Name){
            this.ownerItem = ownerItem;
        }
        public override bool Compact { get { return true; } }
        protected override string BuildParams() {
            return "CompactSkin/" + Name;
        }
        protected override bool EqualsTo(SkinItem other) {
            var item = other as CompactSkinItem;
            // Two compact items are equal only when both wrap the same owner object.
            return item != null && item.ownerItem == ownerItem;
        }
        protected override SkinItem CloneCore() {
            return new CompactSkinItem(ownerItem);
        }
    }
    [DebuggerDisplay("DefaultSkinItem")]
    public class DefaultSkinItem : SkinItem {
        /// <summary>
        /// Wraps the "Basic" skin.
        /// </summary>
        public DefaultSkinItem()
            : base("Basic") {
        }
        protected override SkinItem CloneCore() {
            // Returns itself, so the shared default keeps its identity through cloning and
            // reference equality.
            return this;
        }
        protected override string BuildParams() {
            return string.Empty;
        }
        protected override bool EqualsTo(SkinItem other) {
            return other == this;
        }
        public override string ToString() {
            return "(Default)";
        }
    }
    [DebuggerDisplay("PaletteItem(Name:{Name})")]
    public class PaletteItem : ConfigurationObjectBase<PaletteItem> {
        readonly string palette;
        readonly PaletteKind kind;

        public PaletteItem(string palette) : this(palette, PaletteKind.Regular) { }
        /// <summary>
        /// The public constructor always produces a Regular item, and subclasses pass Default or
        /// Custom here. A null name is rejected.
        /// </summary>
        protected PaletteItem(string palette, PaletteKind kind) {
            Guard.ArgumentNotNull(palette, "palette");
            this.palette = palette;
            this.kind = kind;
        }

        public string Name { get { return palette; } }
        public PaletteKind Kind { get { return kind; } }
        protected override bool EqualsTo(PaletteItem other) {
            // Compares names case-sensitively and ignores Kind.
            return object.Equals(Name, other.Name);
        }
        protected override PaletteItem CloneCore() {
            // Keeps the kind, so a cloned Default- or Custom-kind item still reports that kind.
            return new PaletteItem(palette,kind);
        }
        protected override string BuildParams() {
            return palette;
        }
        public override string ToString() {
            return palette;
        }
    }
    [DebuggerDisplay("DefaultPaletteItem")]
    public class DefaultPaletteItem : PaletteItem {
        const string DefaultPaletteName = "(Default)";

        public DefaultPaletteItem() : base(DefaultPaletteName, PaletteKind.Default) { }
        protected override PaletteItem CloneCore() {
            return this;
        }
        protected override string BuildParams() {
            return string.Empty;
        }
        protected override bool EqualsTo(PaletteItem other) {
            return other == this;
        }
        public override string ToString() {
            return DefaultPaletteName;
        }
    }
    public class SkinItemCollection : System.Collections.ObjectModel.ReadOnlyCollection<SkinItem> {
        public SkinItemCollection(IList<SkinItem> list) : base(list) { }
        /// <summary>
        /// Returns the first skin whose name matches ignoring case. The fallback runs only when
        /// there is no match, and the result is null when there is no match and no fallback.
        /// </summary>
        public SkinItem GetSkin(string skinName, Func<SkinItem> fallback = null) {
            var skin = this.FirstOrDefault(x => string.Equals(x.Name, skinName, StringComparison.OrdinalIgnoreCase));
            if(skin == null && fallback != null) skin = fallback();
            return skin;
        }
    }
    public class PaletteItemCollection : System.Collections.ObjectModel.ReadOnlyCollection<PaletteItem> {
        public PaletteItemCollection(IList<PaletteItem> list) : base(list) { }
        public PaletteItem GetPalette(string paletteName, Func<PaletteItem> fallback = null) {
            var palette = this.FirstOrDefault(x => string.Equals(x.Name, paletteName, StringComparison.OrdinalIgnoreCase));
            if(palette == null && fallback != null) palette = fallback();
            return palette;
        }
    }
    static class PaletteItemCollectionExtensions {
        public static PaletteItem GetDefaultPalette(this PaletteItemCollection @this) {
            // Single requires exactly one Default-kind item. A collection from LoadPalettes on a
            // non-vector skin is empty, so Single throws for it.
            return @this.Single(x => x.Kind == PaletteKind.Default);
        }
        /// <summary>
        /// Both lists null counts as equal, and only one null counts as unequal. Otherwise the
        /// lists must have the same count and pairwise equal items in order.
        /// </summary>
        public static bool EqualsTo(this List<CustomPaletteItem> @this, List<CustomPaletteItem> other) {
            if(@this == null && other == null)
                return true;
            if(@this == null && other != null)
                return false;
            if(@this != null && other == null)
                return false;
            if(@this.Count != other.Count)
                return false;
            for(int i = 0; i < @this.Count; i++) {
                // Uses each item's Equals, so a null item on the left side throws.
                if(!@this[i].Equals(other[i]))
                    return false;
            }
            return true;
        }
    }
    [DebuggerDisplay("DpiAwarenessMode(Kind={Kind})")]
    public class DpiAwarenessMode : ConfigurationObjectBase<DpiAwarenessMode> {
        readonly DpiAwarenessKind kind;

        public DpiAwarenessMode(DpiAwarenessKind kind) {
            this.kind = kind;
        }

        /// <summary>
        /// Non-default modes compare by kind alone.
        /// </summary>
        protected override bool EqualsTo(DpiAwarenessMode other) {
            return kind == other.kind;
        }
        protected override DpiAwarenessMode CloneCore() {
            return new DpiAwarenessMode(kind);
        }
        protected override string BuildParams() {
            // Emits the enum member name, for example "SystemAware".
            return kind.ToString();
        }
        public override string ToString() {
            return kind.ToString();
        }
        public DpiAwarenessKind Kind { get { return kind; } }
    }
    [DebuggerDisplay("DefaultDpiAwarenessMode")]
    public class DefaultDpiAwarenessMode : DpiAwarenessMode {
        /// <summary>
        /// Wraps SystemAware, yet equals only itself. So new DpiAwarenessMode(SystemAware) is not
        /// equal to the default and emits "SystemAware" where the default emits an empty string.
        /// </summary>
        public DefaultDpiAwarenessMode() : base(DpiAwarenessKind.SystemAware) { }
        protected override DpiAwarenessMode CloneCore() {
            return this;
        }
        protected override string BuildParams() {
            return string.Empty;
        }
        protected override bool EqualsTo(DpiAwarenessMode other) {
            return other == this;
        }
        public override string ToString() {
            return "(Default)";
        }
    }
    [DebuggerDisplay("FontBehaviorType(Behavior={behavior})")]
    public class FontBehaviorType : ConfigurationObjectBase<FontBehaviorType> {
        readonly WindowsFormsFontBehavior behavior;

        public FontBehaviorType(WindowsFormsFontBehavior behavior) {
            this.behavior = behavior;
        }

        protected override bool EqualsTo(FontBehaviorType other) {
            return FontBehaviorTypeHelper.AreEqual(this, other);
        }
        protected override FontBehaviorType CloneCore() {
            return new FontBehaviorType(behavior);
        }
        protected override string BuildParams() {
            return behavior.ToString();
        }
        public override string ToString() {
            return behavior.ToString();
        }
        public WindowsFormsFontBehavior Behavior { get { return behavior; } }
    }
    [DebuggerDisplay("DefaultFontBehaviorType")]
    public class DefaultFontBehaviorType : FontBehaviorType {
        /// <summary>
        /// Wraps WindowsFormsFontBehavior.Default and equals only this exact instance.
        /// </summary>
        public DefaultFontBehaviorType() : base(WindowsFormsFontBehavior.Default) { }
        protected override bool EqualsTo(FontBehaviorType other) {
            return other == this;
        }
        protected override FontBehaviorType CloneCore() {
            return this;
        }
        protected override string BuildParams() {
            return string.Empty;
        }
        public override string ToString() {
            return "(Default)";
        }
    }
    [DebuggerDisplay("CustomFontBehaviorType")]
    public class CustomFontBehaviorType : DefaultFontBehaviorType {
        public CustomFontBehaviorType() : base() { }
        public override string ToString() {
            return "(Custom)";
        }
    }
    [DebuggerDisplay("ApplicationFont(Family={Family},Size={Size})")]
    public class ApplicationFont : ConfigurationObjectBase<ApplicationFont> {
        readonly string family;
        readonly float size;

        public ApplicationFont(string family, float size) {
            this.family = family;
            this.size = size;
        }

        /// <summary>
        /// The caller owns the returned Font and must dispose it.
        /// </summary>
        public Font CreateNativeFont() {
            return new System.Drawing.Font(family, size);
        }
        /// <summary>
        /// GDI+ substitutes another family when the requested one is not installed, so the font
        /// counts as valid only if the created family name matches ignoring case. Any exception
        /// yields false, and the created font is always disposed.
        /// </summary>
        public bool IsFontValid() {
            bool res = false;
            Font font = null;
            try {
                font = CreateNativeFont();
                res = font != null && string.Equals(font.FontFamily.Name, family, StringComparison.InvariantCultureIgnoreCase);
            } catch {
            } finally {
                font?.Dispose();
            }
            return res;
        }
        public static ApplicationFont Create(Font font) {
            return new ApplicationFont(font.Name, font.Size);
        }
        protected override bool EqualsTo(ApplicationFont other) {
            // Family matches ignoring case, and size within MathHelper's tolerance.
            return string.Equals(family, other.family, StringComparison.OrdinalIgnoreCase)
                && MathHelper.AreEqual(size, other.size);
        }
        protected override ApplicationFont CloneCore() {
            return new ApplicationFont(family, size);
        }
        protected override string BuildParams() {
            return this.Family + ";" + Size.ConvertToString();
        }
        public override string ToString() {
            // Uses "~" and the invariant culture, so family "Arial" with size 9.75 gives
            // "Arial~9.75" on every locale.
            return family + "~" + size.ToString(CultureInfo.InvariantCulture);
        }
        public float Size { get { return size; } }
        public string Family { get { return family; } }
    }
    [DebuggerDisplay("DefaultApplicationFont")]
    public class DefaultApplicationFont : ApplicationFont {
        /// <summary>
        /// The family and size are read once when the instance is created. The shared static
        /// instance therefore keeps the values present when the type was first initialized.
        /// </summary>
        public DefaultApplicationFont() : base(FontUtils.GetDefaultFontFamily(), FontUtils.GetDefaultFontSize()) { }
        protected override ApplicationFont CloneCore() {
            return this;
        }
        protected override string BuildParams() {
            return string.Empty;
        }
        protected override bool EqualsTo(ApplicationFont other) {
            return other == this;
        }
        public override string ToString() {
            return "(Default)";
        }
    }

    /// <summary>
    /// Binding list that fills itself with every value of TEnum in the order Enum.GetValues
    /// returns. The constructor throws when TEnum is not an enum type.
    /// </summary>
    abstract class EnumDataBindingList<TEnum> : System.ComponentModel.BindingList<TEnum> {
        public EnumDataBindingList() {
            CheckType();
            Initialize();
        }
        void CheckType() {
            if (!typeof(System.Enum).IsAssignableFrom(typeof(TEnum)))
                throw new Exception();
        }
        void Initialize() {
            TEnum[] values = (TEnum[])Enum.GetValues(typeof(TEnum));
            foreach (TEnum item in values)
                Add(item);
        }
    }
    static class SkinExtensions {
        public static bool IsVectorBasedSkin(this DevExpress.Skins.Skin @this) {
            // A null skin is treated as not vector-based. Otherwise the skin counts as
            // vector-based when it has a default SVG palette.
            if(@this == null) return false;
            return @this.SvgPalettes[DevExpress.Skins.Skin.DefaultSkinPaletteName] != null;
        }
    }
}
