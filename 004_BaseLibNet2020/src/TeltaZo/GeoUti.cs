/*
 * Wraps three Google Maps web services. Geocoding turns a text address into coordinates,
 * GeocodingReverse turns coordinates into address parts, and GetMap downloads a static map image.
 * Each call builds a request URL that includes the API key, downloads the response synchronously
 * with a WebClient, and parses it either as JSON through System.Web.Helpers.Json or as image
 * bytes. The geocoding methods catch every exception and return null. GetMap lets download errors
 * reach the caller. No state is kept between calls.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using System.Web.Helpers;
using System.Drawing;
using NameAttribute = System.ComponentModel.DescriptionAttribute;

namespace TeltaZo
{
    public static class GeoUti
    {
        /// <summary>
        /// Null when no current DaltaraGlobal exists. The key is then concatenated as an empty
        /// string in every request URL.
        /// </summary>
        private static String APIKEY
        {
            get
            {
                // The key is looked up again on every request, so a change to the current
                // DaltaraGlobal applies to the next call.
                var sg = DaltaraGlobal.Current;
                if (sg == null)
                    return null;
                else
                    return sg.GoogleApiKey;
            }
        }

        public class Location
        {
            public decimal latitude;
            public decimal longitude;

            public Location()
            {
            }

            public Location(decimal latitude, decimal longitude)
            {
                this.latitude = latitude;
                this.longitude = longitude;
            }
        }

        public class Address
        {
            public String countryLong;
            public String countryShort;
            public String administrative_area_level_1Long;
            public String administrative_area_level_1Short;
            public String administrative_area_level_2Long;
            public String administrative_area_level_2Short;
            public String locality;
            public String postal_code;
            public String route;
            public String street_number;
        }

        /// <summary>
        /// If it fails, it will return null
        /// </summary>
        /// <param name="address"></param>
        /// <returns></returns>
        public static Location Geocoding(String address)
        {
            try{

                // Uri.EscapeDataString keeps spaces, commas and ampersands in the address inside
                // the address parameter, and language=en asks for English result text.
                var url = "https://maps.google.com/maps/api/geocode/json?key=" + APIKEY + "&address=" + Uri.EscapeDataString(address) + "&sensor=false&language=en";
                String htmlString;
                using (var client = new WebClient())
                {
                    client.Encoding = Encoding.UTF8;
                    htmlString = client.DownloadString(url);
                }
                // Json.Decode returns a dynamic object, so the member paths below are only checked
                // at run time.
                var json = Json.Decode(htmlString);

                Location ret = new Location();
                // Only the first result is read. The status field is not checked here, so a reply
                // with no results fails at this indexing and reaches the catch.
                ret.latitude = (decimal)json.results[0].geometry.location.lat;
                ret.longitude = (decimal)json.results[0].geometry.location.lng;
                return ret;
            }
            catch
            {
                // Any failure, whether network, parsing or no match, gives the same null, so
                // callers cannot tell the causes apart.
                return null;
            }
        }
        /// <summary>
        /// If it fails, it will return null
        /// </summary>
        /// <param name="loc"></param>
        /// <returns></returns>
        public static Address GeocodingReverse(Location loc)
        {
            // loc is dereferenced before the guarded overload runs, so a null loc throws
            // NullReferenceException instead of returning null.
            return GeocodingReverse(loc.latitude, loc.longitude);
        }
        /// <summary>
        /// If it fails, it will return null
        /// </summary>
        /// <param name="latitude"></param>
        /// <param name="longitude"></param>
        /// <returns></returns>
        public static Address GeocodingReverse(decimal latitude, decimal longitude)
        {
            try{
                // Coordinates go into the latlng parameter as latitude then longitude, separated
                // by a comma.
                var url = "https://maps.google.com/maps/api/geocode/json?key=" + APIKEY + "&latlng=" + latitude.ToStringInvariant() + "," + longitude.ToStringInvariant();
                String htmlString;
                using (var client = new WebClient())
                {
                    client.Encoding = Encoding.UTF8;
                    htmlString = client.DownloadString(url);
                }
                var json = Json.Decode(htmlString);
                // A non-OK status, such as a reply with zero results, returns null before any
                // results are indexed.
                if (json.status != "OK")
                    return null;

                Address ret = new Address();
                // Each component is classified by its first type only. Components whose first type
                // is not listed below are skipped, fields with no matching component stay null,
                // and a later component of the same type overwrites an earlier one.
                foreach (var node in json.results[0].address_components)
                {
                    String type = node.types[0];
                    switch (type)
                    {
                        case "street_number":
                            ret.street_number = node.long_name;
                            break;
                        case "route":
                            ret.route = node.long_name;
                            break;
                        case "locality":
                            ret.locality = node.long_name;
                            break;
                        case "administrative_area_level_2":
                            ret.administrative_area_level_2Long = node.long_name;
                            ret.administrative_area_level_2Short = node.short_name;
                            break;
                        case "administrative_area_level_1":
                            ret.administrative_area_level_1Long = node.long_name;
                            ret.administrative_area_level_1Short = node.short_name;
                            break;
                        case "country":
                            ret.countryLong = node.long_name;
                            ret.countryShort = node.short_name;
                            break;
                        case "postal_code":
                            ret.postal_code = node.long_name;
                            break;
                    }
                }

                return ret;
            }
            catch
            {
                return null;
            }
        }
        /// <summary>
        /// The Description texts are what EnumUti.GetDescription reads when GetMap writes an enum
        /// into the URL.
        /// </summary>
        public enum Format : int
        {
            [NameAttribute("Png")]
            Png = 0,
            [NameAttribute("Png8")]
            Png8 = 1,
            [NameAttribute("Png32")]
            Png32 = 2,
            [NameAttribute("Gif")]
            Gif = 3,
            [NameAttribute("Jpg")]
            Jpg = 4,
            [NameAttribute("Jpg-Baseline")]
            JpgBaseline = 5,
        }
        public enum MapType : int
        {
            [NameAttribute("Roadmap")]
            Roadmap = 0,
            [NameAttribute("Satellite")]
            Satellite = 1,
            [NameAttribute("Hybrid")]
            Hybrid = 2,
            [NameAttribute("Terrain")]
            Terrain = 3,
        }
        public class MapInfo
        {
            /// <summary>
            /// Without changes, a map is 256 by 256 pixels at zoom 18.
            /// </summary>
            public int width = 256;
            public int height = 256;
            public decimal lat;
            public decimal lon;
            public int zoom = 18;
            public Format format = Format.Png;
            /// <summary>
            /// Left unset, this is Roadmap, the zero value.
            /// </summary>
            public MapType mapType; 
            public List<Marker> markers;
        }
        public class Marker
        {
            public enum Size : int
            {
                [NameAttribute("Tiny")]
                Tiny = 0,
                [NameAttribute("Mid")]
                Mid = 1,
                [NameAttribute("Small")]
                Small = 2,
            }


            public decimal lat;
            public decimal lon;
            public Size size = Size.Tiny;
            /// <summary>
            /// Every marker starts out red unless the caller replaces the color.
            /// </summary>
            public Color color = ColorTranslator.FromHtml("Red");
            /// <summary>
            /// The default char value 0 means no label is sent for this marker.
            /// </summary>
            public char label;
        }
        /// <summary>
        /// Builds a static map URL from mapInfo, downloads the bytes and decodes them. This call
        /// may change the width and height stored in mapInfo.
        /// </summary>
        public static Image GetMap(MapInfo mapInfo)
        {
            var url = new StringBuilder();
            url.Append("https://maps.google.com/maps/api/staticmap?");

            url.Append("center=" + mapInfo.lat.ToStringInvariant() + "," + mapInfo.lon.ToStringInvariant());
            // Sizes above 640 are scaled down to fit and then requested with scale=2. For example,
            // 1280x960 gives scale 0.5, which becomes size=640x480 with scale=2. A request of
            // 1000x300 gives scale 0.64, and the int cast truncates it to 640x192.
            if (mapInfo.width > 640 || mapInfo.height > 640)
            {
                int max = Math.Max(mapInfo.width, mapInfo.height);
                double scale = 640.0 / max;
                mapInfo.width = (int)(mapInfo.width * scale);
                mapInfo.height = (int)(mapInfo.height * scale);
                url.Append("&size=" + mapInfo.width.ToString() + "x" + mapInfo.height.ToString() + "&scale=2");
            }
            else
            {
                url.Append("&size=" + mapInfo.width.ToString() + "x" + mapInfo.height.ToString());
            }
            url.Append("&zoom=" + mapInfo.zoom.ToString());
            url.Append("&maptype=" + EnumUti.GetDescription((Enum)mapInfo.mapType, true));
            url.Append("&key=" + APIKEY);
            if (mapInfo.markers != null)
            {
                foreach (var marker in mapInfo.markers)
                {
                    url.Append("&markers=");
                    // ToHtml returns a name for named colors, so Red stays "Red". Other colors
                    // come back as #RRGGBB, and the replace turns that into 0xRRGGBB.
                    url.Append("color:" + ColorTranslator.ToHtml(marker.color).Replace("#", "0x"));
                    url.Append("|size:" + EnumUti.GetDescription((Enum)marker.size, true));
                    if (marker.label != 0)
                        url.Append("|label:" + marker.label.ToString());
                    // The marker's position comes after its style options, each part separated by
                    // a pipe.
                    url.Append("|" + marker.lat.ToStringInvariant() + "," + marker.lon.ToStringInvariant());
                }
            }

            MemoryStream ms;
            using (var client = new WebClient())
            {
                // The whole response is buffered in memory. A failed download throws here and is
                // not caught by this method.
                ms = new MemoryStream(client.DownloadData(url.ToString()));
            }
            try
            {
                // GDI+ needs the source stream to stay open for as long as the Image exists, so on
                // success the stream is left undisposed and goes along with the returned image.
                return Image.FromStream(ms);
            }
            catch
            {
                // If the bytes are not a valid image, the stream is released and the original
                // exception is rethrown to the caller.
                if (ms != null)
                    ms.Dispose();
                throw;
            }
        }
    }
}
