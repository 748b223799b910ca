// Stand-in for DevExpress (WinForms part): DevExpress.Skins, as the design-time code (006) uses it. The skin manager
// knows a few skins by name, each with its colours and, for vector skins, its SVG palettes; no skin is drawn.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.Drawing;
using System.Linq;
using DevExpress.LookAndFeel;
using DevExpress.Utils.Drawing;
using DevExpress.Utils.Svg;

namespace DevExpress.Skins
{
    public enum PaletteKind { Regular, Default, Custom }
    public enum ImageSize { Default, Small, Large }
    public enum ImageType { Default, Colored, GrayScaled, Office2013, BlackAndWhite }

    /// <summary>Anything that names the skin it is shown with.</summary>
    public interface ISkinProvider
    {
        string SkinName { get; }
    }
    public interface ISkinManager
    {
        void RegisterDTUserSkins();
        void RegisterDTUserSkins(IDesignerHost host);
    }
    public interface IDXImagesProvider
    {
        bool IsBrowsable(string key);
    }
    /// <summary>A component whose colour properties may take the skin's named colours.</summary>
    public interface ISupportDXSkinColors
    {
        UserLookAndFeel ActiveLookAndFeel { get; }
        bool CanShowDXSkinColorTab(DevExpress.Utils.Colors.DXSkinColorType colorType);
    }
    public interface ISupportDXSkinColorsEx
    {
        bool CanShowDXSkinColorTab(DevExpress.Utils.Colors.DXSkinColorType colorType, System.ComponentModel.ITypeDescriptorContext context);
    }
    public interface ISupportDXSkinColorsProvider
    {
        ISupportDXSkinColors Component { get; }
    }

    /// <summary>A skin's named colours (Control, ControlText, Window, Primary, Question...).</summary>
    public partial class SkinColors
    {
        readonly Dictionary<string, Color> colors = new Dictionary<string, Color>(StringComparer.OrdinalIgnoreCase);
        public Color this[string name] { get => GetColor(name); set => colors[name] = value; }
        public Color GetColor(string name) => name != null && colors.TryGetValue(name.TrimStart('@'), out var c) ? c : Color.Empty;
        public Color GetColor(CommonColors color) => GetColor(color.ToString());
        public bool Contains(string name) => name != null && colors.ContainsKey(name.TrimStart('@'));
    }
    /// <summary>The image of a skin element.</summary>
    public partial class SkinImage
    {
        public SkinImage(Image image) { Image = image; }
        public Image Image { get; set; }
    }
    /// <summary>A named part of a skin (a caption, a loading indicator...) with its image and colour.</summary>
    public partial class SkinElement
    {
        public SkinElement(Skin owner, string name) { Owner = owner; ElementName = name; Image = new SkinImage(new Bitmap(32, 32)); }
        public Skin Owner { get; }
        public string ElementName { get; }
        public SkinImage Image { get; }
        public Color BackColor => Owner.Colors.GetColor("Control");
    }

    /// <summary>The palettes of a skin by key; a palette can also be looked up by its name.</summary>
    public partial class SvgPaletteDictionary : Dictionary<SvgPaletteKey, SvgPalette>
    {
        public SvgPalette this[string name] => this.FirstOrDefault(p => p.Key.Name == name).Value;
    }

    /// <summary>A skin: its name, colours, elements and SVG palettes: its default palette (which makes it a vector skin) and
    /// its named palettes, to which the designer adds the project's own.</summary>
    public partial class Skin
    {
        public const string DefaultSkinPaletteName = "DefaultSkinPalette";
        readonly Dictionary<string, SkinElement> elements = new Dictionary<string, SkinElement>();
        public Skin(string name) { Name = name; }
        public string Name { get; }
        public SkinColors Colors { get; } = new SkinColors();
        public SvgPaletteDictionary SvgPalettes { get; } = new SvgPaletteDictionary();
        public SvgPaletteDictionary CustomSvgPalettes { get; } = new SvgPaletteDictionary();
        public SkinElement this[string elementName]
        {
            get
            {
                if (elementName == null) return null;
                if (!elements.TryGetValue(elementName, out var e)) elements[elementName] = e = new SkinElement(this, elementName);
                return e;
            }
        }
    }

    /// <summary>A registered skin: its name and its common skin.</summary>
    public partial class SkinContainer
    {
        public SkinContainer(string skinName, Skin commonSkin) { SkinName = skinName; CommonSkin = commonSkin; }
        public string SkinName { get; }
        public Skin CommonSkin { get; }
        public Skin GetSkin(string productName) => CommonSkin;
        public override string ToString() => SkinName;
    }
    /// <summary>The registered skins; a name not registered gives null.</summary>
    public partial class SkinContainerCollection : CollectionBase
    {
        public SkinContainer this[int index] => (SkinContainer)List[index];
        public SkinContainer this[string name] => List.Cast<SkinContainer>().FirstOrDefault(s => string.Equals(s.SkinName, name, StringComparison.OrdinalIgnoreCase));
        public int Add(SkinContainer skin) => List.Add(skin);
        public bool Contains(string name) => this[name] != null;
    }

    /// <summary>The skins the program knows. Skins of its own: light and dark raster skins and vector skins with
    /// palettes; "DevExpress Design" is the skin the designers show themselves in.</summary>
    public partial class SkinManager : ISkinManager
    {
        public const string DefaultSkinName = "WXI";
        static readonly SkinManager defaultManager = new SkinManager();
        public static SkinManager Default => defaultManager;
        public static bool AllowFormSkins { get; private set; }
        public static void EnableFormSkins() => AllowFormSkins = true;
        public SkinContainerCollection Skins { get; } = new SkinContainerCollection();
        /// <summary>Skins registered from the design-time project (none here beyond the known ones).</summary>
        public bool UserSkinsRegistered { get; private set; }

        public SkinManager() { foreach (var info in DevExpress.Skins.Info.SkinInfo.KnownSkins) Register(info); }
        public SkinContainer GetSkin(string name) => Skins[name];
        void Register(DevExpress.Skins.Info.SkinInfo info)
        {
            string name = info.Name; Color back = info.BackColor, fore = info.ForeColor; var palettes = info.PaletteNames;
            bool vector = info.IsVector;
            var skin = new Skin(name);
            var c = skin.Colors;
            bool dark = back.GetBrightness() < 0.5f;
            c["Control"] = back; c["ControlText"] = fore; c["Window"] = dark ? Color.FromArgb(30, 30, 30) : Color.White; c["WindowText"] = fore;
            c["DisabledText"] = Color.Gray; c["DisabledControl"] = back; c["Highlight"] = Color.FromArgb(0, 120, 215); c["HighlightText"] = Color.White;
            c["Primary"] = Color.FromArgb(0, 120, 215); c["Question"] = Color.FromArgb(0, 120, 215); c["Information"] = Color.FromArgb(0, 99, 177);
            c["Warning"] = Color.FromArgb(255, 185, 0); c["Critical"] = Color.FromArgb(232, 17, 35); c["Success"] = Color.FromArgb(16, 124, 16);
            c["HotTrackedColor"] = Color.FromArgb(0, 120, 215); c["HideSelection"] = Color.LightGray; c["ReadOnly"] = back; c["InactiveCaptionText"] = Color.Gray;
            c["Menu"] = back; c["MenuText"] = fore; c["Info"] = Color.FromArgb(255, 255, 225); c["InfoText"] = Color.Black;
            if (vector)
            {
                skin.SvgPalettes.Add(new SvgPaletteKey(0, Skin.DefaultSkinPaletteName), SvgPalette.FromColors(back, fore, c["Primary"]));
                for (int i = 0; i < palettes.Length; i++)
                    skin.CustomSvgPalettes.Add(new SvgPaletteKey(i + 1, palettes[i]), SvgPalette.FromColors(back, fore, Color.FromArgb(40 * (i + 1) % 256, 90, 160)));
            }
            Skins.Add(new SkinContainer(name, skin));
        }
        public void RegisterDTUserSkins() => UserSkinsRegistered = true;
        public void RegisterDTUserSkins(IDesignerHost host) => UserSkinsRegistered = true;
        void ISkinManager.RegisterDTUserSkins() => RegisterDTUserSkins();
        void ISkinManager.RegisterDTUserSkins(IDesignerHost host) => RegisterDTUserSkins(host);
    }

    /// <summary>Which known skins come from the bonus and theme packages or from the user.</summary>
    public static partial class SkinCollectionHelper
    {
        static readonly string[] bonusSkins = { "Office 2010 Silver", "DevExpress Dark Style" };
        static readonly string[] themeSkins = { "Visual Studio 2013 Blue", "Visual Studio 2013 Dark" };
        public static bool IsBonusSkin(string skinName) => bonusSkins.Contains(skinName);
        public static bool IsThemeSkin(string skinName) => themeSkins.Contains(skinName);
        /// <summary>A skin the manager does not know was registered by the user.</summary>
        public static bool IsCustomSkin(string skinName) => !string.IsNullOrEmpty(skinName) && SkinManager.Default.Skins[skinName] == null;
    }

    /// <summary>The skin of a look and feel (or of the default one), as the common and ribbon products see it.</summary>
    public static partial class CommonSkins
    {
        public const string SkinLoadingBig = "LoadingBig";
        public static Skin GetSkin(ISkinProvider provider)
        {
            string name = provider?.SkinName ?? UserLookAndFeel.Default.ActiveSkinName;
            return (SkinManager.Default.Skins[name] ?? SkinManager.Default.Skins[SkinManager.DefaultSkinName]).CommonSkin;
        }
    }
    public static partial class RibbonSkins
    {
        public const string SkinPopupGalleryGroupCaption = "PopupGalleryGroupCaption";
        public static Skin GetSkin(ISkinProvider provider) => CommonSkins.GetSkin(provider);
    }

    /// <summary>The element of a skin to paint in a rectangle.</summary>
    public partial class SkinElementInfo : ObjectInfoArgs
    {
        public SkinElementInfo(SkinElement element, Rectangle bounds) { Element = element; Bounds = bounds; }
        public SkinElement Element { get; }
    }
    /// <summary>Paints a skin element as a plain fill of its colour.</summary>
    public partial class SkinElementPainter : ObjectPainter
    {
        public static readonly SkinElementPainter Default = new SkinElementPainter();
        public override void DrawObject(ObjectInfoArgs e)
        {
            var info = e as SkinElementInfo;
            if (info?.Element == null || e.Cache == null) return;
            e.Cache.FillRectangle(info.Element.BackColor, e.Bounds);
        }
    }
}

namespace DevExpress.Skins.Info
{
    /// <summary>What the skin manager registers a skin from: its name, base colours and, for a vector skin, the names
    /// of its palettes besides the default one.</summary>
    public partial class SkinInfo
    {
        public SkinInfo(string name, bool isVector, Color backColor, Color foreColor, params string[] paletteNames)
        {
            Name = name; IsVector = isVector; BackColor = backColor; ForeColor = foreColor; PaletteNames = paletteNames;
        }
        public string Name { get; }
        public bool IsVector { get; }
        public Color BackColor { get; }
        public Color ForeColor { get; }
        public string[] PaletteNames { get; }
        /// <summary>The skins of its own the skin manager knows.</summary>
        public static readonly SkinInfo[] KnownSkins =
        {
            new SkinInfo("DevExpress Style", false, Color.FromArgb(240, 240, 240), Color.Black),
            new SkinInfo("DevExpress Dark Style", false, Color.FromArgb(80, 80, 80), Color.White),
            new SkinInfo("Office 2010 Silver", false, Color.FromArgb(232, 237, 243), Color.Black),
            new SkinInfo("Visual Studio 2013 Blue", false, Color.FromArgb(214, 219, 233), Color.Black),
            new SkinInfo("Visual Studio 2013 Dark", false, Color.FromArgb(45, 45, 48), Color.FromArgb(241, 241, 241)),
            new SkinInfo("DevExpress Design", false, Color.FromArgb(245, 245, 245), Color.Black),
            new SkinInfo("Basic", true, Color.White, Color.FromArgb(32, 32, 32), "Blue Dark", "Pine Light"),
            new SkinInfo("The Bezier", true, Color.FromArgb(242, 242, 242), Color.Black, "Office White", "Dark Turquoise", "VS Blue"),
            new SkinInfo("Office 2019 Colorful", true, Color.FromArgb(243, 243, 243), Color.FromArgb(38, 38, 38), "Fire Brick", "Forest"),
            new SkinInfo(SkinManager.DefaultSkinName, true, Color.FromArgb(249, 249, 249), Color.FromArgb(32, 32, 32), "Clearness", "Darkness", "Sharpness"),
        };
    }
}
