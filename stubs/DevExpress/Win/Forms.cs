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
    /// <summary>The icon options of a form, as image options (the icon is the form's).</summary>
    public abstract partial class BaseFormIconOptions : DevExpress.Utils.ImageOptions
    {
        public Icon Icon => IconCore;
        protected abstract Icon IconCore { get; }
    }
    public partial class FormIconOptions : BaseFormIconOptions
    {
        readonly Form form;
        internal FormIconOptions(Form form) { this.form = form; }
        public bool ShowIcon { get => form.ShowIcon; set => form.ShowIcon = value; }
        public Icon Icon { get => form.Icon; set { if (value != null) form.Icon = value; } }
        protected override Icon IconCore => form.Icon;
    }

    public partial class XtraForm : Form
    {
        public XtraForm() { IconOptions = new FormIconOptions(this); Appearance.Bind(this); }
        [Editor("DevExpress.Utils.Design.FormIconOptionsEditor, DevExpress.Design", typeof(System.Drawing.Design.UITypeEditor))]
        public FormIconOptions IconOptions { get; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        /// <summary>Skins paint no title bar here; a form may still say whether it wants that.</summary>
        protected virtual bool SupportAdvancedTitlePainting => true;
        UserLookAndFeel lookAndFeel;
        public UserLookAndFeel LookAndFeel => lookAndFeel ?? (lookAndFeel = new UserLookAndFeel(this));
    }

    [Designer("DevExpress.Utils.Design.XtraUserControlDocumentDesigner, DevExpress.Design", typeof(System.ComponentModel.Design.IRootDesigner))]
    public partial class XtraUserControl : UserControl
    {
        public XtraUserControl() { Appearance.Bind(this); }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        UserLookAndFeel lookAndFeel;
        public UserLookAndFeel LookAndFeel => lookAndFeel ?? (lookAndFeel = new UserLookAndFeel(this));
    }

    public partial class XtraScrollableControl : ScrollableControl
    {
        public XtraScrollableControl() { AutoScroll = true; }
    }

    [Designer("DevExpress.XtraEditors.Design.GroupDesigner, DevExpress.Design", typeof(System.ComponentModel.Design.IDesigner))]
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
        public void BeginInit() { }
        public void EndInit() { }
    }
    [Designer("DevExpress.XtraEditors.Design.SidePanelDesigner, DevExpress.Design", typeof(System.ComponentModel.Design.IDesigner))]
    public partial class SidePanel : Panel { }

    public partial class LabelControl : BaseStyleControl
    {
        LabelAutoSizeMode autoSizeMode;
        public LabelControl() { AutoSize = true; }
        public LabelAutoSizeMode AutoSizeMode
        {
            // Any mode but None turns on the Windows Forms AutoSize, which grows width and height
            // alike, whereas DevExpress's Vertical mode keeps the width and grows only the height
            // as the text wraps.
            set { autoSizeMode = value; AutoSize = value != LabelAutoSizeMode.None; }
        }
        public new BorderStyles BorderStyle
        {
            set => base.BorderStyle = value == BorderStyles.Default || value == BorderStyles.NoBorder ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle;
        }
    }

    /// <summary>A button's image options: the image options (bitmap, SVG image) and the image list's image.</summary>
    public partial class SimpleButtonImageOptions : DevExpress.Utils.ImageOptions
    {
        public ImageAlignToText ImageToTextAlignment { get; set; }
    }

    public partial class SimpleButton : Button
    {
        AppearanceObject appearance;
        public SimpleButton() { Appearance.Bind(this); }
        public SimpleButtonImageOptions ImageOptions { get; } = new SimpleButtonImageOptions();
        public AppearanceObject Appearance => appearance ?? (appearance = CreateAppearance());
        /// <summary>Makes the button's appearance object (a derived button may give its own kind).</summary>
        protected virtual AppearanceObject CreateAppearance() => new AppearanceObject();
        public object StyleController { get; set; }
        public SuperToolTip SuperTip { get; set; }
        UserLookAndFeel lookAndFeel;
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public UserLookAndFeel LookAndFeel => lookAndFeel ?? (lookAndFeel = new UserLookAndFeel(this));
        bool ShouldSerializeLookAndFeel() => LookAndFeel.ShouldSerialize();
    }

    public partial class SplitterControl : Splitter
    {
        /// <summary>
        /// Only stored: the Windows Forms splitter draws no grip for it, where DevExpress draws a
        /// split glyph when this is true.
        /// </summary>
        public bool ShowSplitGlyph { get; set; }
    }

    public partial class XtraMessageBox
    {
        /// <summary>
        /// Each Show opens the standard Windows Forms message box, not the skinned dialog that
        /// DevExpress's XtraMessageBox draws.
        /// </summary>
        public static DialogResult Show(string text) => MessageBox.Show(text);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) => MessageBox.Show(text, caption, buttons, icon);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, MessageBoxDefaultButton defaultButton) => MessageBox.Show(text, caption, buttons, icon, defaultButton);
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
    public enum ErrorType { None, Default, Information, Warning, Critical }

    /// <summary>The Windows Forms error provider, with DevExpress's error types and ClearErrors; an editor (BaseEdit) shows its error's icon inside it, at its left.</summary>
    public partial class DXErrorProvider : ErrorProvider, ISupportInitialize
    {
        readonly System.Collections.Generic.HashSet<Control> withErrors = new System.Collections.Generic.HashSet<Control>();
        public DXErrorProvider() { }
        public DXErrorProvider(IContainer container) : base(container) { }
        public new void SetError(Control control, string errorText) => SetError(control, errorText, ErrorType.Default);
        /// <summary>
        /// The errorType argument is ignored: every error shows the provider's one Icon, whereas
        /// DevExpress's DXErrorProvider picks the icon by the error type (information, warning,
        /// critical).
        /// </summary>
        public void SetError(Control control, string errorText, ErrorType errorType)
        {
            if (control == null) return;
            if (string.IsNullOrEmpty(errorText)) withErrors.Remove(control); else withErrors.Add(control);
            if (control is BaseEdit edit) edit.ShowError(Icon, errorText); else base.SetError(control, errorText ?? "");
        }
        public Control[] GetControlsWithError() { var a = new Control[withErrors.Count]; withErrors.CopyTo(a); return a; }
        public void ClearErrors() { foreach (var c in GetControlsWithError()) SetError(c, "", ErrorType.None); }
        public void BeginInit() { }
        public void EndInit() { }
    }
}
