/*
 * Exposes the layout designer's action icons as static fields read from the resource class when
 * the type initializes. The instances are shared, and the fields remain writable.
 */
using DevExpress.Utils.Svg;
using DevExpress.Design.Properties;
using DevExpress.Utils;

namespace DevExpress.Utils.Design {

    public static class XtraLayoutImageCollection {
        public static SvgImage ActionAddColumn = Resources.Actions_AddColumn;
        public static SvgImage ActionAddRow = Resources.Actions_AddRow;
        public static SvgImage ActionAddColumnHot = Resources.Actions_AddColumn_Hot;
        public static SvgImage ActionAddRowHot = Resources.Actions_AddRow_Hot;
        public static SvgImage ActionDelete = Resources.Actions_Delete;

    }
}
