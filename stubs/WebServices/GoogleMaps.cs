// A plain stand-in for the Google Maps web services as 002 GEOUtils calls them (maps.googleapis.com): geocoding
// (/maps/api/geocode/xml?address=), reverse geocoding (/maps/api/geocode/json?latlng=) and directions
// (/maps/api/directions/json?origin=&destination=), from the small address table google/addresses.txt (address,
// latitude, longitude). An address is found when one of the table's contains it (or it contains one), case and
// punctuation aside; reverse geocoding gives the nearest address; a route is the straight line between the two points
// (its length, and its time at 50 km/h). No key is checked.
using System;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;
using System.Xml.Linq;

namespace WebServicesStandIn
{
    /// <summary>
    /// Each GET that it handles re-reads the address table through DataFolder and answers through
    /// Call's Text or Json; a non-GET or an unknown path returns false, so Program answers 404.
    /// </summary>
    class GoogleMaps
    {
        readonly DataFolder data;

        public GoogleMaps(DataFolder data)
        {
            this.data = data;
        }

        class Place
        {
            public string Address;
            public double Lat, Lng;
        }

        Place[] Places() => data.Rows("google/addresses.txt").Where(r => r.Length > 2).Select(r => new Place
        {
            Address = r[0],
            Lat = double.Parse(r[1], CultureInfo.InvariantCulture),
            Lng = double.Parse(r[2], CultureInfo.InvariantCulture),
        }).ToArray();

        static string Plain(string s) => Regex.Replace((s ?? "").ToLowerInvariant(), "[^a-z0-9]+", " ").Trim();

        static string Number(double d) => d.ToString("0.0######", CultureInfo.InvariantCulture);

        static double[] Point(string s)
        {
            var parts = (s ?? "").Split(',');
            return parts.Length == 2 && double.TryParse(parts[0], NumberStyles.Float, CultureInfo.InvariantCulture, out double lat) &&
                double.TryParse(parts[1], NumberStyles.Float, CultureInfo.InvariantCulture, out double lng) ? new[] { lat, lng } : null;
        }

        static double Metres(double[] a, double[] b)
        {
            double rad = Math.PI / 180, dLat = (b[0] - a[0]) * rad, dLng = (b[1] - a[1]) * rad;
            double h = Math.Pow(Math.Sin(dLat / 2), 2) + Math.Cos(a[0] * rad) * Math.Cos(b[0] * rad) * Math.Pow(Math.Sin(dLng / 2), 2);
            return 2 * 6371000 * Math.Asin(Math.Sqrt(h));
        }

        Place Nearest(double[] p) => Places().OrderBy(x => Metres(p, new[] { x.Lat, x.Lng })).FirstOrDefault();

        public bool Handle(Call call)
        {
            if (call.Method != "GET") return false;
            switch (call.Path)
            {
                case "/maps/api/geocode/xml":
                    string wanted = Plain(call.Query["address"]);
                    var found = wanted.Length == 0 ? null : Places().FirstOrDefault(x => Plain(x.Address).Contains(wanted) || wanted.Contains(Plain(x.Address)));
                    var answer = new XElement("GeocodeResponse", new XElement("status", found == null ? "ZERO_RESULTS" : "OK"));
                    if (found != null)
                        answer.Add(new XElement("result",
                            new XElement("type", "street_address"),
                            new XElement("formatted_address", found.Address),
                            new XElement("geometry", new XElement("location", new XElement("lat", Number(found.Lat)), new XElement("lng", Number(found.Lng))))));
                    call.Text(200, new XDeclaration("1.0", "UTF-8", null) + Environment.NewLine + answer, "application/xml; charset=UTF-8");
                    return true;
                case "/maps/api/geocode/json":
                    var at = Point(call.Query["latlng"]);
                    var near = at == null ? null : Nearest(at);
                    if (near == null) call.Json(200, new { results = new object[0], status = at == null ? "INVALID_REQUEST" : "ZERO_RESULTS" });
                    else call.Json(200, new { results = new[] { new { formatted_address = near.Address, geometry = new { location = new { lat = near.Lat, lng = near.Lng } } } }, status = "OK" });
                    return true;
                case "/maps/api/directions/json":
                    // Origin and destination must each be a "lat,lng" pair here, and any other
                    // text gives INVALID_REQUEST, whereas the real Directions API also accepts
                    // addresses and place names.
                    var from = Point(call.Query["origin"]);
                    var to = Point(call.Query["destination"]);
                    if (from == null || to == null)
                    {
                        call.Json(200, new { routes = new object[0], status = "INVALID_REQUEST" });
                        return true;
                    }
                    double metres = Metres(from, to), seconds = metres / (50000.0 / 3600);
                    call.Json(200, new
                    {
                        routes = new[]
                        {
                            new
                            {
                                legs = new[]
                                {
                                    new
                                    {
                                        distance = new { text = (metres / 1000).ToString("0.0", CultureInfo.InvariantCulture) + " km", value = (long)metres },
                                        duration = new { text = Math.Ceiling(seconds / 60) + " mins", value = (long)seconds },
                                        start_address = Nearest(from)?.Address,
                                        end_address = Nearest(to)?.Address,
                                        start_location = new { lat = from[0], lng = from[1] },
                                        end_location = new { lat = to[0], lng = to[1] },
                                    }
                                },
                                summary = "straight line",
                            }
                        },
                        status = "OK",
                    });
                    return true;
            }
            return false;
        }
    }
}
