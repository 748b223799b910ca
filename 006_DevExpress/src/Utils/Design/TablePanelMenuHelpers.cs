/*
 * Menu items that show layout panel commands. Each item copies the command's Name into its caption
 * when it is built, and the checkable item also maps Available to Checked. Availability is read
 * only once, in the constructor. A click runs the command's Execute. The header item only carries
 * a caption.
 */
using DevExpress.Utils.Menu;
using DevExpress.Utils.Svg;

namespace DevExpress.Utils.Design {
    public sealed class XtraLayoutPanelMenuItem : DXMenuItem {
        readonly XtraLayoutPanelCommandBase command;
        public XtraLayoutPanelMenuItem(XtraLayoutPanelCommandBase command, SvgImage svgImage=null,bool beginGroup=false) {
            Guard.ArgumentNotNull(command, nameof(command));
            this.command = command;
            Caption = command.Name;
            Enabled = command.Available;
            BeginGroup = beginGroup;
            if (svgImage != null)
                ImageOptions.SvgImage = svgImage;
        }
        protected override  void OnClick() {
            command.Execute();
        }
    }
    public sealed class XtraLayoutPanelMenuCheckItem : DXMenuCheckItem {
        readonly XtraLayoutPanelCommandBase command;
        public XtraLayoutPanelMenuCheckItem(XtraLayoutPanelCommandBase command, bool beginGroup = false) {
            Guard.ArgumentNotNull(command, nameof(command));
            this.command = command;
            Caption = command.Name;
            // Unlike the plain item, availability drives the check mark here, and the item stays
            // enabled.
            Checked = command.Available;
            BeginGroup = beginGroup;
        }
        protected override void OnClick() {
            command.Execute();
        }
    }
    public sealed class XtraLayoutPanelMenuHeaderItem : DXMenuHeaderItem {
        public XtraLayoutPanelMenuHeaderItem(string caption) {
            Caption = caption;
        }
    }
}
