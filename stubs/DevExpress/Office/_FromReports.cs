// Stand-in for the DevExpress.XtraPrinting types that the office stand-ins take (PDF export options).
// Written minimal for the office part; the reports part owns these types (same members), and one copy goes at merge.
namespace DevExpress.XtraPrinting
{
    public enum PdfJpegImageQuality { Lowest, Low, Medium, High, Highest }
    public enum ChangingPermissions { None, InsertingDeletingRotating, FillingSigning, CommentingFillingSigning, AnyExceptExtractingPages }

    public partial class PdfPermissionsOptions
    {
        public bool EnableCopying { get; set; } = true;
        public ChangingPermissions ChangingPermissions { get; set; } = ChangingPermissions.AnyExceptExtractingPages;
    }

    public partial class PdfPasswordSecurityOptions
    {
        public string PermissionsPassword { get; set; } = "";
        public PdfPermissionsOptions PermissionsOptions { get; } = new PdfPermissionsOptions();
    }

    public partial class PdfExportOptions
    {
        public bool Compressed { get; set; } = true;
        public PdfJpegImageQuality ImageQuality { get; set; } = PdfJpegImageQuality.Highest;
        public bool ConvertImagesToJpeg { get; set; } = true;
        public PdfPasswordSecurityOptions PasswordSecurityOptions { get; } = new PdfPasswordSecurityOptions();
    }

}
