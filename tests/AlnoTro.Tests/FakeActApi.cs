using System.Collections.Concurrent;
using Newtonsoft.Json.Linq;

namespace AlnoTro.Tests;

/// <summary>Records of a replacement Act! Web API, served by a FakeServer: sign-in, lists with
/// $skip/$top/$count, create, partial update and delete.</summary>
public sealed class FakeActApi
{
    public ConcurrentDictionary<string, List<JObject>> Records { get; } = new();

    public bool IsDown { get; set; }

    public List<JObject> Of(string endPoint) => Records.GetOrAdd(endPoint, _ => new List<JObject>());

    public (int, string) Handle(string method, string path, string query, string body)
    {
        if (IsDown) return (503, "down");
        if (path == "/authorize") return (200, "\"token\"");
        var parts = path.Trim('/').Split('/');
        if (parts.Length < 2 || parts[0] != "api") return (404, "");
        var list = Of(parts[1]);
        lock (list)
        {
            var id = parts.Length > 2 ? parts[2] : null;
            var record = id == null ? null : list.FirstOrDefault(r => (string)r["id"] == id);
            switch (method)
            {
                case "GET" when id == null:
                    if (query.Contains("$count=true")) return (200, new JObject { ["@odata.count"] = list.Count }.ToString());
                    int skip = Param(query, "$skip"), top = Param(query, "$top");
                    return (200, new JArray(list.Skip(skip).Take(top)).ToString());
                case "GET":
                    return record == null ? (404, "") : (200, record.ToString());
                case "POST":
                    var created = JObject.Parse(body);
                    created["id"] = Guid.NewGuid().ToString();
                    list.Add(created);
                    return (201, created.ToString());
                case "PATCH":
                    if (record == null) return (404, "");
                    record.Merge(JObject.Parse(body));
                    return (200, record.ToString());
                case "DELETE":
                    if (record == null) return (404, "");
                    list.Remove(record);
                    return (204, "");
            }
        }
        return (405, "");
    }

    private static int Param(string query, string name)
    {
        foreach (var pair in query.TrimStart('?').Split('&'))
            if (pair.StartsWith(name + "=")) return int.Parse(pair[(name.Length + 1)..]);
        return 0;
    }
}
