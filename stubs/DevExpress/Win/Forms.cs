// Stand-in for DevExpress (WinForms part): DevExpress.XtraEditors forms, containers, labels, buttons, message and input
// boxes, splitter and error provider, each on the nearest Windows Forms control.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;

namespace DevExpress.XtraEditors
{
    public partial class FormIconOptions
    {
        readonly Form form;
        internal FormIconOptions(Form form) { this.form = form; }
        public bool ShowIcon { get => form.ShowIcon; set => form.ShowIcon = value; }
        public Icon Icon { get => form.Icon; set { if (value != null) form.Icon = value; } }
        public Image Image { get; set; }
        public DevExpress.Utils.Svg.SvgImage SvgImage { get; set; }
    }

    public partial class XtraForm : Form
    {
        public XtraForm() { IconOptions = new FormIconOptions(this); Appearance.Bind(this); }
        public FormIconOptions IconOptions { get; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public DefaultBoolean FormBorderEffect { get; set; }
        public bool ShowMdiChildCaptionInParentTitle { get; set; }
        public bool AllowFormSkin { get; set; } = true;
        /// <summary>Skins paint no title bar here; a form may still say whether it wants that.</summary>
        protected virtual bool SupportAdvancedTitlePainting => true;
    }

    public partial class XtraUserControl : UserControl
    {
        public XtraUserControl() { Appearance.Bind(this); }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
    }

    public partial class XtraScrollableControl : ScrollableControl
    {
        public XtraScrollableControl() { AutoScroll = true; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
    }

    public partial class PanelControl : Panel, ISupportInitialize
    {
        BorderStyles borderStyle;
        public PanelControl() { Appearance.Bind(this); }
        public new BorderStyles BorderStyle
        {
            get => borderStyle;
            set { borderStyle = value; base.BorderStyle = value == BorderStyles.NoBorder ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle; }
        }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public void BeginInit() { }
        public void EndInit() { }
    }
    public partial class GroupControl : PanelControl
    {
        public GroupControl() { Padding = new Padding(2, 20, 2, 2); }
        public bool ShowCaption { get; set; } = true;
        public AppearanceObject AppearanceCaption { get; } = new AppearanceObject();
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (ShowCaption) TextRenderer.DrawText(e.Graphics, Text, AppearanceCaption.Font ?? Font, new Point(4, 3), ForeColor);
        }
    }
    public partial class SidePanel : Panel
    {
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public bool AllowResize { get; set; } = true;
    }

    public partial class LabelControl : Label
    {
        LabelAutoSizeMode autoSizeMode;
        public LabelControl() { Appearance.Bind(this); AutoSize = true; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public LabelAutoSizeMode AutoSizeMode
        {
            get => autoSizeMode;
            set { autoSizeMode = value; AutoSize = value == LabelAutoSizeMode.Default || value == LabelAutoSizeMode.Horizontal; }
        }
        public new BorderStyles BorderStyle
        {
            get => base.BorderStyle == System.Windows.Forms.BorderStyle.None ? BorderStyles.NoBorder : BorderStyles.Simple;
            set => base.BorderStyle = value == BorderStyles.Default || value == BorderStyles.NoBorder ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle;
        }
        public bool AllowHtmlString { get; set; }
        public bool ShowLineShadow { get; set; }
        public object StyleController { get; set; }
        public LabelLineOrientation LineOrientation { get; set; }
        public bool LineVisible { get; set; }
        public object ImageOptions { get; set; }
    }
    public enum LabelLineOrientation { Default, Horizontal, Vertical }

    public partial class SimpleButtonImageOptions
    {
        readonly Button button;
        internal SimpleButtonImageOptions(Button button) { this.button = button; }
        public Image Image { get => button.Image; set { button.Image = value; if (value != null) button.TextImageRelation = TextImageRelation.ImageBeforeText; } }
        public DevExpress.Utils.Svg.SvgImage SvgImage { get; set; }
        public Size SvgImageSize { get; set; }
        public ImageAlignToText ImageToTextAlignment { get; set; }
        public ImageLocation Location { get; set; }
        public int ImageIndex { get; set; } = -1;
        public object ImageList { get; set; }
    }
    public enum ImageLocation { Default, TopLeft, TopCenter, TopRight, MiddleLeft, MiddleCenter, MiddleRight, BottomLeft, BottomCenter, BottomRight }

    public partial class SimpleButton : Button
    {
        public SimpleButton() { ImageOptions = new SimpleButtonImageOptions(this); Appearance.Bind(this); }
        public SimpleButtonImageOptions ImageOptions { get; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public AppearanceObject AppearanceHovered { get; } = new AppearanceObject();
        public AppearanceObject AppearancePressed { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public object StyleController { get; set; }
        public SuperToolTip SuperTip { get; set; }
        public string ToolTip { get; set; }
        public bool AllowFocus { get => GetStyle(ControlStyles.Selectable); set => SetStyle(ControlStyles.Selectable, value); }
        public bool AllowHtmlDraw { get; set; }
        public BorderStyles ButtonStyle { get; set; }
        public object PaintStyle { get; set; }
        public bool AutoWidthInLayoutControl { get; set; }
    }
    public partial class DropDownButton : SimpleButton
    {
        public object DropDownControl { get; set; }
        public object MenuManager { get; set; }
    }
    public partial class CheckButton : SimpleButton
    {
        bool isChecked;
        public bool Checked { get => isChecked; set { if (isChecked == value) return; isChecked = value; CheckedChanged?.Invoke(this, EventArgs.Empty); } }
        public event EventHandler CheckedChanged;
        protected override void OnClick(EventArgs e) { Checked = !Checked; base.OnClick(e); }
    }

    public partial class SplitterControl : Splitter
    {
        public bool ShowSplitGlyph { get; set; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
    }

    public partial class XtraMessageBox
    {
        public static bool AllowHtmlText { get; set; }
        public static bool AllowCustomLookAndFeel { get; set; }
        public static DialogResult Show(string text) => MessageBox.Show(text);
        public static DialogResult Show(string text, string caption) => MessageBox.Show(text, caption);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons) => MessageBox.Show(text, caption, buttons);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) => MessageBox.Show(text, caption, buttons, icon);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, MessageBoxDefaultButton defaultButton) => MessageBox.Show(text, caption, buttons, icon, defaultButton);
        public static DialogResult Show(IWin32Window owner, string text) => MessageBox.Show(owner, text);
        public static DialogResult Show(IWin32Window owner, string text, string caption) => MessageBox.Show(owner, text, caption);
        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons) => MessageBox.Show(owner, text, caption, buttons);
        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) => MessageBox.Show(owner, text, caption, buttons, icon);
        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, MessageBoxDefaultButton defaultButton) => MessageBox.Show(owner, text, caption, buttons, icon, defaultButton);
        public static DialogResult Show(UserLookAndFeel lookAndFeel, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) => MessageBox.Show(text, caption, buttons, icon);
    }

    public partial class XtraInputBoxArgs
    {
        public string Caption { get; set; } = "";
        public string Prompt { get; set; } = "";
        public object DefaultResponse { get; set; }
        public int DefaultButtonIndex { get; set; }
        public Control Editor { get; set; }
        public IWin32Window Owner { get; set; }
    }
    /// <summary>A small dialog with a prompt, an editor (a text box unless args.Editor is given), OK and Cancel.</summary>
    public partial class XtraInputBox
    {
        public static string Show(string prompt, string title, string defaultResponse) =>
            Convert.ToString(Show(new XtraInputBoxArgs { Prompt = prompt, Caption = title, DefaultResponse = defaultResponse }));
        public static object Show(XtraInputBoxArgs args)
        {
            using (var f = new Form { Text = args.Caption, FormBorderStyle = FormBorderStyle.FixedDialog, StartPosition = FormStartPosition.CenterParent, MinimizeBox = false, MaximizeBox = false, ShowInTaskbar = false })
            {
                var editor = args.Editor ?? new TextEdit();
                bool memo = editor is MemoEdit;
                f.ClientSize = new Size(380, memo ? 190 : 110);
                var label = new Label { Text = args.Prompt, Location = new Point(10, 10), AutoSize = true };
                editor.SetBounds(10, 32, 360, memo ? 110 : 20);
                if (editor is TextEdit t) t.EditValue = args.DefaultResponse; else editor.Text = Convert.ToString(args.DefaultResponse);
                var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Location = new Point(214, f.ClientSize.Height - 34) };
                var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new Point(295, f.ClientSize.Height - 34) };
                f.Controls.AddRange(new Control[] { label, editor, ok, cancel });
                f.AcceptButton = memo ? null : ok; f.CancelButton = cancel;
                (args.DefaultButtonIndex == 1 ? cancel : ok).TabIndex = 0;
                if (f.ShowDialog(args.Owner) != DialogResult.OK) return null;
                return editor is TextEdit te ? (te.EditValue ?? "") : editor.Text;
            }
        }
    }
}

namespace DevExpress.XtraEditors.DXErrorProvider
{
    public enum ErrorType { None, Default, Information, Warning, Critical, User1, User2, User3, User4, User5, User6, User7, User8, User9 }

    /// <summary>The Windows Forms error provider, with DevExpress's error types and ClearErrors.</summary>
    public partial class DXErrorProvider : ErrorProvider, ISupportInitialize
    {
        readonly System.Collections.Generic.HashSet<Control> withErrors = new System.Collections.Generic.HashSet<Control>();
        public DXErrorProvider() { }
        public DXErrorProvider(IContainer container) : base(container) { }
        public DXErrorProvider(ContainerControl parentControl) : base(parentControl) { }
        public new void SetError(Control control, string errorText) => SetError(control, errorText, ErrorType.Default);
        public void SetError(Control control, string errorText, ErrorType errorType)
        {
            if (control == null) return;
            if (string.IsNullOrEmpty(errorText)) withErrors.Remove(control); else withErrors.Add(control);
            base.SetError(control, errorText ?? "");
        }
        public bool HasErrors => withErrors.Count > 0;
        public Control[] GetControlsWithError() { var a = new Control[withErrors.Count]; withErrors.CopyTo(a); return a; }
        public void ClearErrors() { foreach (var c in GetControlsWithError()) base.SetError(c, ""); withErrors.Clear(); }
        public void BeginInit() { }
        public void EndInit() { }
    }
}
