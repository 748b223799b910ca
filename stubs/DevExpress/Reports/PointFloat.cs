// Stand-in for DevExpress.Utils.PointFloat (a Utils type, written here because report layouts place every control with it).
namespace DevExpress.Utils
{
    public partial struct PointFloat
    {
        public PointFloat(float x, float y) { X = x; Y = y; }
        public float X { get; set; }
        public float Y { get; set; }
    }
}
