/*
 * Adds a "DX Skins" tab with the active skin's colors to the standard Windows Forms color
 * drop-down, by reaching into the framework's private color picker through reflection.
 * DXColorEditor lazily builds one ColorUI, which fetches or creates the base editor's picker
 * control, takes its tab control and puts a sorted, owner-drawn list on a new tab page. EditValue
 * first calls CanShowDXSkinTabPage, which resolves the look and feel and adds or removes the tab.
 * When it returns true, EditValue runs Start, shows the drop-down through the editor service,
 * reads Value back and calls End; otherwise the base editor handles the edit. PaintValue draws
 * "@"-named colors with their value in the current skin. If End finds the tab control disposed,
 * the wrapper is discarded and a new one is built on next use.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Reflection;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using DevExpress.LookAndFeel;
using DevExpress.Skins;
using DevExpress.Utils.Colors;
using DevExpress.Utils.Helpers;

namespace DevExpress.Utils.Design {
    /// <summary>
    /// Subclasses choose which palette is listed (GetDXSkinColors) and which kind of skin color is
    /// asked about (DxSkinColorType).
    /// </summary>
    public abstract class DXColorEditor : ColorEditor {
        /// <summary>
        /// Wraps one instance of the framework's private picker control, adds the skin tab to it
        /// and forwards its calls through the reflected members below.
        /// </summary>
        class ColorUI {
            public ColorUI(DXColorEditor dxColorEditor) {
                this.dxColorEditor = dxColorEditor;
                Initialize();
            }
            /// <summary>
            /// Reflection handles into the private picker type, resolved once when ColorUI is first
            /// used and shared by every wrapper.
            /// </summary>
            static readonly System.Type typeColorUI = typeof(System.Drawing.Design.ColorEditor).GetNestedType(@"ColorUI", BindingFlags.NonPublic | BindingFlags.Instance);
            static readonly ConstructorInfo ciColorUI = typeColorUI.GetConstructor(new Type[] { typeof(ColorEditor) });
            /// <summary>
            /// The base editor's private field that holds its picker; reading and writing it lets
            /// the base editor and this wrapper share one control.
            /// </summary>
            static readonly FieldInfo fiColorUI = NativeField<ColorEditor>.Ensure("colorUI");
            /// <summary>
            /// Value is read through the public property but written through this field.
            /// </summary>
            static readonly FieldInfo fiColorUIValue = NativeField.Ensure(typeColorUI, "value");
            static readonly MethodInfo miColorUIEnd = typeColorUI.GetMethod(@"End", BindingFlags.Public | BindingFlags.Instance);
            static readonly MethodInfo miColorUIStart = typeColorUI.GetMethod(@"Start", BindingFlags.Public | BindingFlags.Instance);
            static readonly PropertyInfo piColorUIValue = typeColorUI.GetProperty(@"Value", BindingFlags.Public | BindingFlags.Instance);
            /// <summary>
            /// The picker's own font and key handlers, invoked from the skin list so it reacts like
            /// the built-in lists.
            /// </summary>
            static readonly MethodInfo miColorUiOnFontChanged = typeColorUI.GetMethod("OnFontChanged", BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.DeclaredOnly, Type.DefaultBinder, new Type[] { typeof(object), typeof(EventArgs) }, null);
            static readonly MethodInfo miColorUiOnListKeyDown = typeColorUI.GetMethod("OnListKeyDown", BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.DeclaredOnly);
            /// <summary>
            /// The picker's own list box type, instantiated for the skin list so it matches the
            /// built-in lists.
            /// </summary>
            static readonly Type typeColorEditorListBox = typeColorUI.GetNestedType("ColorEditorListBox", BindingFlags.NonPublic | BindingFlags.CreateInstance);
            static readonly ConstructorInfo ciColorEditorListBox = typeColorEditorListBox.GetConstructor(new Type[] { });
            /// <summary>
            /// Skin name the cached colors were built for; a different active skin makes
            /// ShouldUpdateColors rebuild the cache.
            /// </summary>
            string activeSkinName;
            Control dropDownControl;
            /// <summary>
            /// True between Start and End, so CanShowDXSkinTabPage leaves the tabs alone while the
            /// drop-down is open.
            /// </summary>
            bool dropDownShown;
            DXColorEditor dxColorEditor;
            IWindowsFormsEditorService editorService;
            ListBox listBoxDXSkinColors;
            List<Color> availableDXSkinColors;
            TabControl tabControl;
            TabPage tabPageDXSkinColors;
            /// <summary>
            /// Null until CanShowDXSkinTabPage assigns it; the LookAndFeel property falls back to
            /// UserLookAndFeel.Default.
            /// </summary>
            UserLookAndFeel lookAndFeel;
            /// <summary>
            /// Refreshes the cache if needed, then repopulates the list from scratch, so there are
            /// no duplicate entries.
            /// </summary>
            void FillColors() {
                UpdateColors();
                listBoxDXSkinColors.Items.Clear();
                foreach(Color color in availableDXSkinColors) {
                    listBoxDXSkinColors.Items.Add(color);
                }
            }
            /// <summary>
            /// Order matters: the tab control is read from the drop-down control, and the list box
            /// goes onto the tab page made by InitializeTabControl.
            /// </summary>
            void Initialize() {
                InitializeDropDownControl();
                InitializeTabControl();
                InitializeListBox();
            }
            void InitializeDropDownControl() {
                // Reuses the picker if the base editor already made one; a new one is stored back
                // so the base editor's EditValue shows the same control and the same skin tab.
                dropDownControl = fiColorUI.GetValue(dxColorEditor) as Control;
                if(dropDownControl == null) {
                    dropDownControl = ciColorUI.Invoke(new object[] { dxColorEditor }) as Control;
                    fiColorUI.SetValue(dxColorEditor, dropDownControl);
                }
                // Hooked once per wrapper, since each wrapper initializes only once.
                dropDownControl.VisibleChanged += DropDownControl_VisibleChanged;
            }
            /// <summary>
            /// Widens the drop-down so every tab header fits, and never narrows it: with Padding.X
            /// 6 and three tabs 50 wide, width is 156, so a 150-pixel drop-down becomes 156.
            /// </summary>
            void DropDownControl_VisibleChanged(object sender, EventArgs e) {
                int width = tabControl.Padding.X;
                for(int i = 0; i < tabControl.TabPages.Count; i++) {
                    width += tabControl.GetTabRect(i).Width;
                }
                if(DropDownControl.Width < width) {
                    DropDownControl.Width = width;
                }
            }
            void InitializeListBox() {
                listBoxDXSkinColors = ciColorEditorListBox.Invoke(null) as ListBox;
                listBoxDXSkinColors.DrawMode = DrawMode.OwnerDrawFixed;
                listBoxDXSkinColors.Dock = DockStyle.Fill;
                listBoxDXSkinColors.BorderStyle = BorderStyle.FixedSingle;
                listBoxDXSkinColors.IntegralHeight = false;
                // Sorted orders entries by their display text, not by the order GetDXSkinColors
                // returned.
                listBoxDXSkinColors.Sorted = true;
                listBoxDXSkinColors.Click += OnListBoxClick;
                listBoxDXSkinColors.DrawItem += OnDrawListBoxItem;
                listBoxDXSkinColors.KeyDown += OnListBoxKeyDown;
                listBoxDXSkinColors.FontChanged += OnListBoxFontChanged;
                tabPageDXSkinColors.Controls.Add(listBoxDXSkinColors);
            }
            void InitializeTabControl() {
                tabControl = NativeField.Ensure(typeColorUI, "tabControl").GetValue(DropDownControl) as TabControl;
                tabPageDXSkinColors = new TabPage("DX Skins");
            }
            /// <summary>
            /// Draws a 22-pixel swatch inset 2 pixels, an outline one pixel smaller so it sits on
            /// the swatch edge, and the name 26 pixels from the left.
            /// </summary>
            void OnDrawListBoxItem(object sender, DrawItemEventArgs e) {
                ListBox listBox = (ListBox)sender;
                // With no items e.Index can be -1, so it returns before indexing.
                if(listBox.Items.Count < 1)
                    return;
                // Item height tracks the list font on every draw.
                listBoxDXSkinColors.ItemHeight = listBoxDXSkinColors.Font.Height;

                Color color = (Color)listBox.Items[e.Index];
                Font font = DropDownControl.Font;
                Graphics graphics = e.Graphics;
                e.DrawBackground();
                dxColorEditor.PaintValue(color, graphics, new Rectangle(e.Bounds.X + 2, e.Bounds.Y + 2, 22, e.Bounds.Height - 4));
                graphics.DrawRectangle(SystemPens.WindowText, new Rectangle(e.Bounds.X + 2, e.Bounds.Y + 2, 21, e.Bounds.Height - 4 - 1));
                using(Brush brush = new SolidBrush(e.ForeColor)) {
                    // The "@" prefix and every "Fill" are dropped for display: "@SampleFill" shows
                    // as "Sample".
                    string s = color.Name.TrimStart('@');
                    s = s.Replace("Fill", "");
                    graphics.DrawString(s, font, brush, e.Bounds.X + 26, e.Bounds.Y);
                }
            }
            /// <summary>
            /// A click commits the selection and closes the drop-down, which returns control to
            /// EditValue after its DropDownControl call.
            /// </summary>
            void OnListBoxClick(object sender, EventArgs e) {
                ListBox listBox = (ListBox)sender;
                if(listBox.SelectedItem == null)
                    return;
                Value = (Color)listBox.SelectedItem;
                editorService.CloseDropDown();
            }
            void OnListBoxFontChanged(object sender, EventArgs e) {
                // Two pixels taller than the font, then the picker's own handler runs as well.
                listBoxDXSkinColors.ItemHeight = DropDownControl.Font.Height + 2;
                miColorUiOnFontChanged.Invoke(DropDownControl, new object[] { sender, e });
            }
            void OnListBoxKeyDown(object sender, KeyEventArgs e) {
                miColorUiOnListKeyDown.Invoke(DropDownControl, new object[] { sender, e });
            }
            /// <summary>
            /// Only names that start with "@" can match; a match switches to the skin tab and
            /// selects that entry by name.
            /// </summary>
            void SelectDXSkinColor(Color expectedColor) {
                if(!expectedColor.Name.StartsWith("@"))
                    return;
                foreach(Color color in listBoxDXSkinColors.Items) {
                    if(expectedColor.Name == color.Name) {
                        tabControl.SelectedTab = tabPageDXSkinColors;
                        listBoxDXSkinColors.SelectedIndex = listBoxDXSkinColors.Items.IndexOf(color);
                        break;
                    }
                }
            }
            /// <summary>
            /// Rebuild when nothing is cached or the active skin changed; with no look and feel
            /// resolved yet, the cache is left as is.
            /// </summary>
            bool ShouldUpdateColors() {
                if(lookAndFeel == null)
                    return false;
                return activeSkinName == null || availableDXSkinColors == null || activeSkinName != LookAndFeel.ActiveSkinName;
            }
            void UpdateColors() {
                if(!ShouldUpdateColors())
                    return;
                activeSkinName = LookAndFeel.ActiveSkinName;
                availableDXSkinColors = dxColorEditor.GetDXSkinColors(LookAndFeel.ActiveLookAndFeel);
            }
            /// <summary>
            /// After the picker's End, a disposed tab control means the host tore the drop-down
            /// down, so the editor drops this wrapper and its stored picker; the next call builds
            /// both anew.
            /// </summary>
            public void End() {
                miColorUIEnd.Invoke(dropDownControl, null);
                dropDownShown = false;
                if(tabControl.IsDisposed) {
                    dxColorEditor.ClearDXColorUIDueDisposed();
                    fiColorUI.SetValue(dxColorEditor, null);
                    dxColorEditor = null;
                }
            }
            /// <summary>
            /// The list is filled before the picker starts, and the skin entry is selected last so
            /// its tab choice comes after the picker's own Start.
            /// </summary>
            public void Start(IWindowsFormsEditorService editorService, object value) {
                this.editorService = editorService;
                // A null value is passed to the picker as Color.Empty.
                Color color = value == null ? Color.Empty : (Color)value;
                FillColors();
                miColorUIStart.Invoke(dropDownControl, new object[] { editorService, color });
                dropDownShown = true;
                SelectDXSkinColor(color);
            }
            /// <summary>
            /// While the drop-down is open this returns true at once. Otherwise it resolves the
            /// look and feel and inserts the skin tab first in the strip once, or removes it.
            /// </summary>
            public bool CanShowDXSkinTabPage(ITypeDescriptorContext context) {
                if(dropDownShown)
                    return true;
                bool isAvailable;
                LookAndFeel = TryGetLookAndFeelCore(context, out isAvailable);
                if(isAvailable) {
                    if(!tabControl.TabPages.Contains(tabPageDXSkinColors))
                        tabControl.TabPages.Insert(0, tabPageDXSkinColors);
                }
                else {
                    tabControl.TabPages.Remove(tabPageDXSkinColors);
                }
                return isAvailable;
            }
            /// <summary>
            /// With no context there is no tab and no look and feel. A component that supports skin
            /// colors supplies its look and feel and decides, and only the Ex form also gets the
            /// context. Otherwise UserLookAndFeel.Default is used and the result stays true only
            /// for the Fore type, so a DXForeSkinColorEditor on an ordinary component still shows
            /// the tab and a DXBackSkinColorEditor does not.
            /// </summary>
            UserLookAndFeel TryGetLookAndFeelCore(ITypeDescriptorContext context, out bool result) {
                result = dxColorEditor.DxSkinColorType == DXSkinColorType.Fore;
                if(context == null) {
                    result = false;
                    return null;
                }
                ISupportDXSkinColors supportDXSkinColors = TryGetISupportDxSkinColors(context);
                if(supportDXSkinColors != null) {
                    ISupportDXSkinColorsEx supportDXSkinColorsEx = supportDXSkinColors as ISupportDXSkinColorsEx;
                    if(supportDXSkinColorsEx != null) {
                        result = supportDXSkinColors.ActiveLookAndFeel != null && supportDXSkinColorsEx.CanShowDXSkinColorTab(dxColorEditor.DxSkinColorType, context);
                        return supportDXSkinColors.ActiveLookAndFeel;
                    }
                    result = supportDXSkinColors.ActiveLookAndFeel != null && supportDXSkinColors.CanShowDXSkinColorTab(dxColorEditor.DxSkinColorType);
                    return supportDXSkinColors.ActiveLookAndFeel;
                }
                return UserLookAndFeel.Default;
            }
            /// <summary>
            /// Uses a public "Component" property on the context's runtime type when there is one;
            /// otherwise takes Instance, or the first element of a multi-selection array, through
            /// its provider.
            /// </summary>
            static ISupportDXSkinColors TryGetISupportDxSkinColors(ITypeDescriptorContext context) {
                Type denotedType = context.GetType();
                PropertyInfo component = denotedType.GetProperty("Component");
                ISupportDXSkinColors supportDXSkinColors = null;
                if(component != null) {
                    supportDXSkinColors = component.GetValue(context, null) as ISupportDXSkinColors;
                }
                else {
                    var instance = context.Instance;
                    if(instance is object[]) {
                        var instances = instance as object[];
                        if(instances.Length > 0) {
                            supportDXSkinColors = (instances[0] as ISupportDXSkinColorsProvider)?.Component;
                        }
                    }
                    else {
                        supportDXSkinColors = (instance as ISupportDXSkinColorsProvider)?.Component;
                    }
                }
                return supportDXSkinColors;
            }
            public Control DropDownControl {
                get { return dropDownControl; }
            }
            /// <summary>
            /// Never null: falls back to the default look and feel.
            /// </summary>
            public UserLookAndFeel LookAndFeel {
                get {
                    if(lookAndFeel == null)
                        return UserLookAndFeel.Default;
                    return lookAndFeel;
                }
                protected set {
                    lookAndFeel = value;
                }
            }
            public object Value {
                get { return dropDownControl != null ? piColorUIValue.GetValue(dropDownControl, null) : null; }
                set {
                    if(dropDownControl != null && Value != value)
                        fiColorUIValue.SetValue(dropDownControl, value);
                }
            }
        }
        /// <summary>
        /// The Lazy defers building the picker until the first EditValue or PaintValue;
        /// ClearDXColorUIDueDisposed swaps in a fresh one.
        /// </summary>
        Lazy<ColorUI> dxColorUIRef;
        ColorUI dxColorUI {
            get => dxColorUIRef.Value;
        }
        public abstract DXSkinColorType DxSkinColorType { get; }
        public abstract List<Color> GetDXSkinColors(UserLookAndFeel activeLookAndFeel);
        public DXColorEditor() {
            dxColorUIRef = new Lazy<ColorUI>(() => new ColorUI(this));
        }
        /// <summary>
        /// Called from End when the drop-down was disposed, so the next access builds a new
        /// ColorUI.
        /// </summary>
        public void ClearDXColorUIDueDisposed() {
            dxColorUIRef = new Lazy<ColorUI>(() => new ColorUI(this));
        }
        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value) {
            if(dxColorUI.CanShowDXSkinTabPage(context) && provider != null) {
                IWindowsFormsEditorService editorService = provider.GetService(typeof(IWindowsFormsEditorService)) as IWindowsFormsEditorService;
                if(editorService != null) {
                    dxColorUI.Start(editorService, value);
                    editorService.DropDownControl(dxColorUI.DropDownControl);
                    // A null or Empty result leaves the original value in place, so closing
                    // without picking changes nothing.
                    if(dxColorUI.Value != null && (Color)dxColorUI.Value != Color.Empty)
                        value = dxColorUI.Value;
                    dxColorUI.End();
                }
                return value;
            }
            else {
                return base.EditValue(context, provider, value);
            }
        }
        public override void PaintValue(PaintValueEventArgs e) {
            // The tab check also adds or removes the skin tab as a side effect.
            if(dxColorUI.CanShowDXSkinTabPage(e.Context)) {
                Skin skin = CommonSkins.GetSkin(dxColorUI.LookAndFeel);
                if(skin != null) {
                    Color color = (Color)e.Value;
                    // Only named colors whose name starts with "@" are resolved against the skin;
                    // all others get the base swatch.
                    if(color.IsNamedColor && color.Name.StartsWith("@")) {
                        Color dxSkinColor = DXSkinColorHelper.GetDXSkinColor(color, dxColorUI.LookAndFeel);
                        using(SolidBrush brush = new SolidBrush(dxSkinColor))
                            e.Graphics.FillRectangle(brush, e.Bounds);
                        return;
                    }
                }
            }
            base.PaintValue(e);
        }
    }
}
