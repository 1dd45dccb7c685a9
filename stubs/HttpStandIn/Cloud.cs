// The cloud store's object listing (S3 ListObjectsV2, path-style: GET /cloud/<bucket>?list-type=2&prefix=...):
// the keys are the files under data/cloud/<bucket>/. The objects themselves are plain files (GET /cloud/<bucket>/<key>).
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Xml.Linq;

namespace HttpStandIn
{
    static partial class Server
    {
        /// <summary>
        /// Lists the files under a bucket folder as S3 ListObjectsV2 XML, sorted by key and cut at
        /// max-keys.
        /// </summary>
        [PathPrefix("cloud/")]
        static bool CloudListObjects(HttpListenerContext context, string path)
        {
            var query = context.Request.QueryString;
            if (query["list-type"] == null && query["prefix"] == null) return false;

            XNamespace s3 = "http://s3.amazonaws.com/doc/2006-03-01/";
            var bucket = path.Substring("cloud/".Length).Trim('/');
            var folder = LocalPath("cloud/" + bucket);
            if (bucket.Length == 0 || bucket.Contains('/') || !Directory.Exists(folder))
            {
                Reply(context, 404, "application/xml", new XElement("Error", new XElement("Code", "NoSuchBucket"), new XElement("BucketName", bucket)).ToString());
                return true;
            }
            var prefix = query["prefix"] ?? "";
            // Unlike S3, which caps max-keys at 1000 and pages with continuation tokens, this stub
            // takes any max-keys and ignores continuation-token, start-after and delimiter.
            var maxKeys = int.TryParse(query["max-keys"], out var max) ? max : 1000;
            var keys = Directory.GetFiles(folder, "*", SearchOption.AllDirectories)
                .Select(f => new FileInfo(f))
                .Select(f => new { Key = f.FullName.Substring(folder.Length + 1).Replace(Path.DirectorySeparatorChar, '/'), f.Length, f.LastWriteTimeUtc })
                .Where(k => k.Key.StartsWith(prefix, StringComparison.Ordinal))
                .OrderBy(k => k.Key, StringComparer.Ordinal).ToList();
            var result = new XElement(s3 + "ListBucketResult",
                new XElement(s3 + "Name", bucket),
                new XElement(s3 + "Prefix", prefix),
                new XElement(s3 + "KeyCount", Math.Min(keys.Count, maxKeys)),
                new XElement(s3 + "MaxKeys", maxKeys),
                new XElement(s3 + "IsTruncated", keys.Count > maxKeys ? "true" : "false"),
                keys.Take(maxKeys).Select(k => new XElement(s3 + "Contents",
                    new XElement(s3 + "Key", k.Key),
                    new XElement(s3 + "LastModified", k.LastWriteTimeUtc.ToString("yyyy-MM-ddTHH:mm:ss.fffZ")),
                    new XElement(s3 + "Size", k.Length))));
            Reply(context, 200, "application/xml", result.ToString());
            return true;
        }
    }
}
