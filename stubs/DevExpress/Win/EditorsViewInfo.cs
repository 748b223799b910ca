// Stand-in for DevExpress (WinForms part): DevExpress.XtraEditors.ViewInfo and .Drawing, the view infos and painters of
// the styled controls. A view info knows its control, bounds and appearance; the controls paint as their Windows Forms
// base does, so a painter only draws what a derived painter asks of it.
using System.Drawing;
using DevExpress.LookAndFeel;
using DevExpress.Utils;

namespace DevExpress.XtraEditors.ViewInfo
{
    /// <summary>What a styled control shows: its bounds and its appearance.</summary>
    public partial class BaseStyleControlViewInfo
    {
        public BaseStyleControlViewInfo(BaseStyleControl owner) { Owner = owner; }
        public BaseStyleControl Owner { get; }
        public Rectangle Bounds => Owner?.ClientRectangle ?? Rectangle.Empty;
        public AppearanceObject PaintAppearance => Owner?.Appearance;
        /// <summary>Applies the appearance to the control again.</summary>
        public virtual void UpdateAppearances() { if (Owner != null) Owner.Appearance.ApplyTo(Owner); }
    }

    public partial class LabelControlViewInfo : BaseStyleControlViewInfo
    {
        public LabelControlViewInfo(BaseStyleControl owner) : base(owner) { }
        /// <summary>The painter the label's background and text are drawn with.</summary>
        protected virtual DevExpress.XtraEditors.Drawing.LabelControlObjectPainter GetLabelPainter() => new DevExpress.XtraEditors.Drawing.LabelControlObjectPainter();
        public DevExpress.XtraEditors.Drawing.LabelControlObjectPainter Painter => GetLabelPainter();
        public UserLookAndFeel LookAndFeel => Owner?.LookAndFeel;
    }

    /// <summary>What a label painter draws: the view info, the graphics and the bounds.</summary>
    public partial class LabelInfoArgs
    {
        public LabelInfoArgs(LabelControlViewInfo viewInfo, GraphicsCache cache, Rectangle bounds) { ViewInfo = viewInfo; Cache = cache; Bounds = bounds; }
        public LabelControlViewInfo ViewInfo { get; }
        public GraphicsCache Cache { get; }
        public Rectangle Bounds { get; }
    }
}

namespace DevExpress.XtraEditors.Drawing
{
    /// <summary>The painter a button editor is registered with; the stand-in's editors are Windows Forms controls that
    /// draw themselves, so it draws nothing of its own.</summary>
    public partial class ButtonEditPainter { }
    /// <summary>Draws a label: its background, then its text.</summary>
    public partial class LabelControlObjectPainter
    {
        public void Draw(DevExpress.XtraEditors.ViewInfo.LabelInfoArgs e) { DrawBackground(e); DrawText(e); }
        protected virtual void DrawBackground(DevExpress.XtraEditors.ViewInfo.LabelInfoArgs e)
        {
            var back = e.ViewInfo?.PaintAppearance?.BackColor ?? Color.Empty;
            if (!back.IsEmpty) using (var b = new SolidBrush(back)) e.Cache.Graphics.FillRectangle(b, e.Bounds);
        }
        protected virtual void DrawText(DevExpress.XtraEditors.ViewInfo.LabelInfoArgs e)
        {
            var owner = e.ViewInfo?.Owner;
            if (owner != null) System.Windows.Forms.TextRenderer.DrawText(e.Cache.Graphics, owner.Text, owner.Font, e.Bounds, owner.ForeColor);
        }
    }
}

namespace DevExpress.XtraEditors
{
    public partial class LabelControl
    {
        protected override DevExpress.XtraEditors.ViewInfo.BaseStyleControlViewInfo CreateViewInfo() => new DevExpress.XtraEditors.ViewInfo.LabelControlViewInfo(this);
    }
}
