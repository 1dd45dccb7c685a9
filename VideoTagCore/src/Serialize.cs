using Newtonsoft.Json;

namespace VideoTagCore
{
    public static class Serialize
    {
        /// <summary>
        /// JSON of a chain or block; unset (null) fields are left out.
        /// </summary>
        public static string ToJson(object value)
        {
            return JsonConvert.SerializeObject(value, new JsonSerializerSettings { NullValueHandling = NullValueHandling.Ignore });
        }
    }
}
