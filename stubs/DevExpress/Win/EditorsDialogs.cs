// Stand-in for DevExpress (WinForms part): the DevExpress.XtraEditors dialogs and helpers the design-time code (006) uses:
// message boxes from arguments (caption, text, buttons, icon, a Showing event with the form), a control shown in a
// dialog, the palette-name dialog, DPI scaling helpers, editor validation text, the mask settings' dictionary, and the
// splash screen manager's overlay.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;

namespace DevExpress.XtraEditors.Internal
{
    public static class XtraMessageHelper
    {
        /// <summary>The buttons a MessageBoxButtons value stands for, in the order they are shown.</summary>
        public static DialogResult[] MessageBoxButtonsToDialogResults(MessageBoxButtons buttons)
        {
            switch (buttons)
            {
                case MessageBoxButtons.OKCancel: return new[] { DialogResult.OK, DialogResult.Cancel };
                case MessageBoxButtons.AbortRetryIgnore: return new[] { DialogResult.Abort, DialogResult.Retry, DialogResult.Ignore };
                case MessageBoxButtons.YesNoCancel: return new[] { DialogResult.Yes, DialogResult.No, DialogResult.Cancel };
                case MessageBoxButtons.YesNo: return new[] { DialogResult.Yes, DialogResult.No };
                case MessageBoxButtons.RetryCancel: return new[] { DialogResult.Retry, DialogResult.Cancel };
                default: return new[] { DialogResult.OK };
            }
        }
    }
}

namespace DevExpress.XtraEditors
{
    public enum PaletteEditorMode { CreatePalette, EditPalette }

    public partial class XtraMessageBoxImageOptions
    {
        public MessageBoxIcon MessageBoxIcon { get; set; }
        public Image Image { get; set; }
    }
    /// <summary>What a message box shows: owner, caption, text, buttons (their results, in order), default button and icon.</summary>
    public partial class XtraMessageBoxArgs
    {
        public XtraMessageBoxArgs() { }
        public XtraMessageBoxArgs(IWin32Window owner = null, string text = null, string caption = null, DialogResult[] buttons = null, int defaultButtonIndex = 0)
        { Owner = owner; Text = text; Caption = caption; Buttons = buttons; DefaultButtonIndex = defaultButtonIndex; }
        public IWin32Window Owner { get; set; }
        public string Text { get; set; } = "";
        public string Caption { get; set; } = "";
        public DialogResult[] Buttons { get; set; }
        public int DefaultButtonIndex { get; set; }
        public XtraMessageBoxImageOptions ImageOptions { get; } = new XtraMessageBoxImageOptions();
        /// <summary>Raised with the message form before it is shown.</summary>
        public event EventHandler<XtraMessageShowingArgs> Showing;
        internal void RaiseShowing(Form form) => Showing?.Invoke(this, new XtraMessageShowingArgs(form));
        public UserLookAndFeel LookAndFeel { get; set; }
    }
    public partial class XtraMessageShowingArgs : EventArgs
    {
        public XtraMessageShowingArgs(Form form) { MessageBoxForm = form; }
        public Form MessageBoxForm { get; }
    }

    public partial class XtraMessageBox
    {
        /// <summary>Shows the message in a dialog with the arguments' buttons; the clicked button's result is returned.</summary>
        public static DialogResult Show(XtraMessageBoxArgs args)
        {
            if (args == null) throw new ArgumentNullException(nameof(args));
            var buttons = args.Buttons == null || args.Buttons.Length == 0 ? new[] { DialogResult.OK } : args.Buttons;
            using (var form = new Form { Text = args.Caption ?? "", FormBorderStyle = FormBorderStyle.FixedDialog, MinimizeBox = false, MaximizeBox = false, ShowInTaskbar = false, StartPosition = FormStartPosition.CenterParent })
            {
                var text = new Label { Text = args.Text ?? "", AutoSize = true, MaximumSize = new Size(420, 0), Location = new Point(16, 16) };
                form.Controls.Add(text);
                int width = Math.Max(text.PreferredWidth + 32, buttons.Length * 85 + 24), top = text.PreferredHeight + 32;
                for (int i = 0; i < buttons.Length; i++)
                {
                    var b = new Button { Text = buttons[i].ToString(), DialogResult = buttons[i], Size = new Size(75, 24), Location = new Point(width - (buttons.Length - i) * 85, top) };
                    form.Controls.Add(b);
                    if (i == args.DefaultButtonIndex) form.AcceptButton = b;
                    if (buttons[i] == DialogResult.Cancel || buttons[i] == DialogResult.No && !buttons.Contains(DialogResult.Cancel)) form.CancelButton = b;
                }
                form.ClientSize = new Size(width, top + 36);
                args.RaiseShowing(form);
                var result = args.Owner != null ? form.ShowDialog(args.Owner) : form.ShowDialog();
                return result == DialogResult.None ? DialogResult.Cancel : result;
            }
        }
    }

    /// <summary>Shows a control in a dialog with the given buttons.</summary>
    public static class XtraDialog
    {
        public static DialogResult Show(UserLookAndFeel lookAndFeel, Control content, string caption, MessageBoxButtons buttons)
        {
            using (var form = new XtraForm { Text = caption ?? "", FormBorderStyle = FormBorderStyle.FixedDialog, MinimizeBox = false, MaximizeBox = false, ShowInTaskbar = false, StartPosition = FormStartPosition.CenterParent })
            {
                var bar = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 36 };
                foreach (var r in Enumerable.Reverse(DevExpress.XtraEditors.Internal.XtraMessageHelper.MessageBoxButtonsToDialogResults(buttons)))
                {
                    var b = new Button { Text = r.ToString(), DialogResult = r };
                    bar.Controls.Add(b);
                    if (r == DialogResult.OK || r == DialogResult.Yes) form.AcceptButton = b;
                    if (r == DialogResult.Cancel || r == DialogResult.No) form.CancelButton = b;
                }
                content.Dock = DockStyle.Fill;
                form.ClientSize = new Size(Math.Max(content.Width, 240), content.Height + bar.Height);
                form.Controls.Add(content);
                form.Controls.Add(bar);
                var result = form.ShowDialog();
                form.Controls.Remove(content);
                return result;
            }
        }
    }

    /// <summary>Asks for a palette's name (new or renamed) for the skin; PaletteName holds the answer.</summary>
    public partial class PaletteEditorDialog : Form
    {
        readonly TextBox name = new TextBox { Location = new Point(12, 32), Width = 260 };
        public PaletteEditorDialog()
        {
            FormBorderStyle = FormBorderStyle.FixedDialog; MinimizeBox = MaximizeBox = false; ShowInTaskbar = false;
            ClientSize = new Size(284, 100);
            var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Location = new Point(116, 66) };
            var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new Point(197, 66) };
            Controls.AddRange(new Control[] { new Label { Text = "Palette name:", Location = new Point(12, 12), AutoSize = true }, name, ok, cancel });
            AcceptButton = ok; CancelButton = cancel;
        }
        public PaletteEditorMode Mode { get; private set; }
        public string SkinName { get; private set; }
        public string PaletteName { get => name.Text; set => name.Text = value ?? ""; }
        /// <summary>Shows the dialog to create a palette from a template palette, or to edit (rename) one.</summary>
        public DialogResult ShowDialog(PaletteEditorMode mode, string skinName, string paletteName)
        {
            Mode = mode; SkinName = skinName;
            Text = (mode == PaletteEditorMode.CreatePalette ? "New palette - " : "Edit palette - ") + skinName;
            PaletteName = mode == PaletteEditorMode.CreatePalette ? paletteName + " Copy" : paletteName;
            return ShowDialog();
        }
        UserLookAndFeel lookAndFeel;
        public UserLookAndFeel LookAndFeel => lookAndFeel ?? (lookAndFeel = new UserLookAndFeel(this));
        /// <summary>The palette edited or made (the template palette's colours under the new name).</summary>
        public DevExpress.Utils.Svg.SvgPalette Palette { get; set; }
    }

    /// <summary>Scales sizes by the screen's DPI (96 DPI = 1).</summary>
    public partial class ScaleHelper
    {
        public ScaleHelper(SizeF scaleFactor) { Factor = scaleFactor; }
        public SizeF Factor { get; }
        /// <summary>The screen's scale factor (the DPI provider's).</summary>
        public static SizeF ScaleFactor => new SizeF(DevExpress.Utils.ScaleUtils.ScaleFactor.Width, DevExpress.Utils.ScaleUtils.ScaleFactor.Height);
        public static Size ScaleSize(Size size) => new Size((int)Math.Round(size.Width * ScaleFactor.Width), (int)Math.Round(size.Height * ScaleFactor.Height));
        public int ScaleHorizontal(int value) => (int)Math.Round(value * Factor.Width);
    }

    public partial class BaseEdit
    {
        ErrorProvider errors;
        string errorText = "";
        /// <summary>The error shown beside the editor (empty: none).</summary>
        public string ErrorText
        {
            get => errorText;
            set { errorText = value ?? ""; if (errors == null && errorText.Length == 0) return; (errors ?? (errors = new ErrorProvider())).SetError(this, errorText); }
        }
        /// <summary>Runs the validation (Validating, then Validated if not cancelled); true when it passed.</summary>
        public bool DoValidate()
        {
            var e = new CancelEventArgs();
            OnValidating(e);
            if (e.Cancel) return false;
            ErrorText = "";
            OnValidated(EventArgs.Empty);
            return true;
        }
    }
}

namespace DevExpress.XtraEditors.Repository
{
    public partial class CheckEditImageOptions
    {
        /// <summary>The image list (or collection) ImageIndexChecked refers to.</summary>
        public object Images { get; set; }
        public int ImageIndexChecked { get; set; } = -1;
    }
}

namespace DevExpress.XtraEditors.Mask
{
    /// <summary>The mask settings as named values (the mask, the manager type, options); the editor's older mask
    /// properties can be brought into them.</summary>
    [System.ComponentModel.Design.Serialization.DesignerSerializer("DevExpress.XtraEditors.Design.MaskSettingsCodeDomSerializer, DevExpress.Design", "System.ComponentModel.Design.Serialization.CodeDomSerializer, System.Design")]
    public partial class MaskSettings : IReadOnlyDictionary<string, object>
    {
        internal DevExpress.XtraEditors.Repository.RepositoryItemTextEdit Owner;
        public int Count => values.Count;
        public IEnumerable<string> Keys => values.Keys;
        public IEnumerable<object> Values => values.Values;
        public object this[string key] => values[key];
        public bool ContainsKey(string key) => values.ContainsKey(key);
        public bool TryGetValue(string key, out object value) => values.TryGetValue(key, out value);
        public IEnumerator<KeyValuePair<string, object>> GetEnumerator() => values.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
        /// <summary>The manager that applies the mask (its type and constructor); the designer lists the registered ones.</summary>
        [TypeConverter("DevExpress.XtraEditors.Design.MaskManagerTypeConverter, DevExpress.Design")]
        public DevExpress.Data.Mask.MaskManager.TypeInfo MaskManager
        {
            get => Get("MaskManager") as DevExpress.Data.Mask.MaskManager.TypeInfo;
            set => Set("MaskManager", value);
        }
        /// <summary>True when the owner's older mask properties set a mask these settings do not hold yet.</summary>
        public bool CanLoadMaskProperties() => Owner != null && !string.IsNullOrEmpty(Owner.Mask.EditMask) && Owner.Mask.MaskType != MaskType.None && !values.ContainsKey("mask");
        /// <summary>Brings the older mask properties (the mask and its kind) into these settings.</summary>
        public void LoadMaskProperties()
        {
            if (Owner == null) return;
            Set("mask", Owner.Mask.EditMask);
            Set("maskType", Owner.Mask.MaskType.ToString());
            if (Owner.Mask.UseMaskAsDisplayFormat) Set("useMaskAsDisplayFormat", true);
        }
        /// <summary>The mask manager types the settings of an editor default to: the one its settings name, if any.</summary>
        public static List<Type> GetDefaultMaskManagerTypes(object instance)
        {
            var result = new List<Type>();
            var settings = instance as MaskSettings ?? (instance as DevExpress.XtraEditors.Repository.RepositoryItemTextEdit)?.MaskSettings ?? (instance as TextEdit)?.Properties.MaskSettings;
            if (settings != null && settings.values.TryGetValue("MaskManagerType", out var t) && t is Type type) result.Add(type);
            return result;
        }
    }
}

namespace DevExpress.XtraSplashScreen
{
    /// <summary>The overlay a splash screen manager shows over a control; closing it takes the overlay away.</summary>
    public interface IOverlaySplashScreenHandle : IDisposable
    {
        void Close();
    }

    public partial class SplashScreenManager
    {
        /// <summary>Covers the owner control with a translucent "loading" layer (after the start delay, in ms) until
        /// the handle is closed.</summary>
        public static IOverlaySplashScreenHandle ShowOverlayForm(Control owner, bool? fadeIn = null, bool? fadeOut = null, Color? backColor = null,
            Color? foreColor = null, int? opacity = null, Image image = null, object customPainter = null, string skinName = null, Size? imageSize = null,
            int? startupDelay = null, Rectangle? customBounds = null, object animationType = null, Font font = null, string caption = null,
            object loadingImage = null, int? closingDelay = null)
        {
            if (owner == null) throw new ArgumentNullException(nameof(owner));
            return new OverlayHandle(owner, backColor ?? Color.White, foreColor ?? Color.Black, (opacity ?? 200) / 255.0, caption ?? "Loading...", startupDelay ?? 0);
        }
        public static void CloseOverlayForm(IOverlaySplashScreenHandle handle) => handle?.Close();

        sealed class OverlayHandle : IOverlaySplashScreenHandle
        {
            readonly Control owner;
            Form form;
            Timer delay;
            public OverlayHandle(Control owner, Color back, Color fore, double opacity, string caption, int startupDelay)
            {
                this.owner = owner;
                void Show()
                {
                    if (owner.IsDisposed || !owner.IsHandleCreated || !owner.Visible) return;
                    var bounds = owner.RectangleToScreen(owner.ClientRectangle);
                    form = new Form { FormBorderStyle = FormBorderStyle.None, ShowInTaskbar = false, StartPosition = FormStartPosition.Manual, Bounds = bounds, BackColor = back, Opacity = Math.Max(0.05, Math.Min(1, opacity)) };
                    form.Controls.Add(new Label { Text = caption, ForeColor = fore, Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleCenter });
                    form.Show(owner.FindForm());
                }
                if (startupDelay <= 0) Show();
                else { delay = new Timer { Interval = startupDelay }; delay.Tick += (s, e) => { delay.Stop(); Show(); }; delay.Start(); }
            }
            public void Close()
            {
                delay?.Stop(); delay?.Dispose(); delay = null;
                form?.Close(); form?.Dispose(); form = null;
            }
            public void Dispose() => Close();
        }
    }
}
