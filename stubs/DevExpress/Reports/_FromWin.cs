// Stand-in for DevExpress.Utils.PointFloat (a Utils type, written here because report layouts place every control with it).
// To reconcile with the Win folder's DevExpress.Utils at merge.
namespace DevExpress.Utils
{
    public partial struct PointFloat
    {
        public PointFloat(float x, float y) { X = x; Y = y; }
        public float X { get; set; }
        public float Y { get; set; }
    }
}
