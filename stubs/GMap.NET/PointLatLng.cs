// Stand-in for GMap.NET (not served): the program uses only its latitude/longitude pair.
namespace GMap.NET
{
    public struct PointLatLng
    {
        public double Lat { get; set; }
        public double Lng { get; set; }
    }
}
