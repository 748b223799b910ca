// Stand-in for DevExpress.Office.Utils.Units: conversions to document units (1/300 inch).
namespace DevExpress.Office.Utils
{
    public static partial class Units
    {
        public static float InchesToDocumentsF(float value) => value * 300f;
    }
}
