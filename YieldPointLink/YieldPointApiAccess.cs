using System;
using System.Collections.Generic;
using System.Net;
using System.Text;
using Newtonsoft.Json;

namespace YieldPointLink
{
    /// <summary>
    /// Client of the YieldPoint monitoring web service. Each call is a plain HTTP GET to the
    /// site's base URL with the site's user name and password (basic authentication); the
    /// JSON:API answer is read into the JsonObjects classes. Any failure (no connection, refused
    /// sign-in, unreadable answer) gives null, which the callers test for.
    /// </summary>
    public static class YieldPointApiAccess
    {
        /// <summary>Where the service is and who signs in to it.</summary>
        public class SiteInfo
        {
            public string BaseUrl { get; set; }
            public string Username { get; set; }
            public string Password { get; set; }
        }

        /// <summary>The parts of the service's answers that the program reads.</summary>
        public static class JsonObjects
        {
            /// <summary>One instrument with its anchors and alerts in "included".</summary>
            public class Instrument
            {
                public RootInstrument data { get; set; }
                public List<InstrumentIncluded> included { get; set; } = new List<InstrumentIncluded>();
            }

            /// <summary>An instrument as it stands in a list, or as the data of Instrument.</summary>
            public class RootInstrument
            {
                public InstrumentAttributes attributes { get; set; } = new InstrumentAttributes();
            }

            /// <summary>The instrument's fields; numbers stay text as the program parses them itself.</summary>
            public class InstrumentAttributes
            {
                public bool active { get; set; }
                public string channels_num { get; set; }
                public string north { get; set; }
                public string east { get; set; }
                public string level { get; set; }
                public string location { get; set; }
                public string install_date { get; set; }
                public string depth { get; set; }
                public string azimuth { get; set; }
                public string borehole { get; set; }
                public string dip { get; set; }
                public string elastic_limit_fce { get; set; }
                public string elastic_limit_pct { get; set; }
                public string head_exclusion_length { get; set; }
                public string installed_by { get; set; }
                public string instrument_length { get; set; }
                public string instrument_stiffness { get; set; }
                public int instrument_type_id { get; set; }
                public string notes { get; set; }
                public string plastic_limit_fce { get; set; }
                public string plastic_limit_pct { get; set; }
                public string plated { get; set; }
                public string ports_num { get; set; }
                public string purpose { get; set; }
                public string project { get; set; }
                public string reference_anchor { get; set; }
                public string stacked { get; set; }
                public string ultimate_limit_fce { get; set; }
                public string ultimate_limit_pct { get; set; }
                public string gauge_length { get; set; }
            }

            /// <summary>An item sent with an instrument; type is "anchors" or "alerts".</summary>
            public class InstrumentIncluded
            {
                public string id { get; set; }
                public string type { get; set; }
                public IncludedAttributes attributes { get; set; } = new IncludedAttributes();
            }

            public class IncludedAttributes
            {
                public double distance { get; set; }
                public int number { get; set; }
            }

            /// <summary>Readings of an instrument: one item per time stamp (the id).</summary>
            public class Displacement
            {
                public List<DisplacementData> data { get; set; } = new List<DisplacementData>();
            }

            public class DisplacementData
            {
                public string id { get; set; }
                public DisplacementAttributes attributes { get; set; } = new DisplacementAttributes();
            }

            public class DisplacementAttributes
            {
                public List<string> values { get; set; } = new List<string>();
            }
        }

        private static readonly JsonSerializerSettings Settings = new JsonSerializerSettings
        {
            NullValueHandling = NullValueHandling.Ignore,
            MissingMemberHandling = MissingMemberHandling.Ignore
        };

        /// <summary>The instrument with its anchors and alerts, or null.</summary>
        public static JsonObjects.Instrument GetInstrument(SiteInfo site, string id, string parentId = "")
        {
            return Get<JsonObjects.Instrument>(site, "instruments/" + Uri.EscapeDataString(id ?? ""),
                "include=anchors,alerts", parentId);
        }

        /// <summary>All readings of the instrument, or null.</summary>
        public static JsonObjects.Displacement GetDisplacements(SiteInfo site, string id, string parentId = "")
        {
            return Get<JsonObjects.Displacement>(site, DisplacementsPath(id), null, parentId);
        }

        /// <summary>The readings between two times given as "yyyy-MM-dd HH:mm:ss", or null.</summary>
        public static JsonObjects.Displacement GetDisplacementsWithTimeStamp(SiteInfo site, string startDate,
            string endDate, string id, string parentId = "")
        {
            string query = "start=" + Uri.EscapeDataString(startDate ?? "") + "&end=" + Uri.EscapeDataString(endDate ?? "");
            return Get<JsonObjects.Displacement>(site, DisplacementsPath(id), query, parentId);
        }

        private static string DisplacementsPath(string id)
        {
            return "instruments/" + Uri.EscapeDataString(id ?? "") + "/displacements";
        }

        /// <summary>The full address: base URL, path, query and, when given, the parent instrument.</summary>
        private static string BuildUrl(SiteInfo site, string path, string query, string parentId)
        {
            var url = new StringBuilder(site.BaseUrl.TrimEnd('/')).Append('/').Append(path);
            var parts = new List<string>();
            if (!string.IsNullOrEmpty(query)) parts.Add(query);
            if (!string.IsNullOrEmpty(parentId)) parts.Add("parent_id=" + Uri.EscapeDataString(parentId));
            if (parts.Count > 0) url.Append('?').Append(string.Join("&", parts));
            return url.ToString();
        }

        private static T Get<T>(SiteInfo site, string path, string query, string parentId) where T : class
        {
            if (site == null || string.IsNullOrEmpty(site.BaseUrl)) return null;
            try
            {
                using (var client = new WebClient())
                {
                    client.Encoding = Encoding.UTF8;
                    client.Headers[HttpRequestHeader.Accept] = "application/vnd.api+json, application/json";
                    if (!string.IsNullOrEmpty(site.Username))
                    {
                        string pair = site.Username + ":" + (site.Password ?? "");
                        client.Headers[HttpRequestHeader.Authorization] =
                            "Basic " + Convert.ToBase64String(Encoding.UTF8.GetBytes(pair));
                    }
                    string json = client.DownloadString(BuildUrl(site, path, query, parentId));
                    return JsonConvert.DeserializeObject<T>(json, Settings);
                }
            }
            catch (Exception)
            {
                return null;
            }
        }
    }
}
