// Stand-in for the product's REST API server (the address in GARRATOR_Rest_API.URL(), which can't
// be had). A small HTTP server on 127.0.0.1 that takes the form-encoded POSTs of
// 003_GARRATORAPIClient, checks apiKey and apiSig as the client computes them, keeps in memory
// what is published and answers JSON with stat/code/message/publish as the client reads them.
// Licence requests (garrator.auth.license) are always refused. Each request is printed on stdout
// as one line: the method and the JSON answer.
// Usage: mono RestApiServer.exe <port> <users file: one "email:password" a line> [latest version]
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Runtime.Serialization.Json;
using System.Security.Cryptography;
using System.Text;
using System.Web.Script.Serialization;
using System.Xml;
using System.Xml.Linq;

namespace RestApiServer
{
    public static class Program
    {
        // The key and secret the client sends and signs with (GARRATOR_Rest_API.apiKeyGARRATOR/apiSecretGARRATOR).
        const string ApiKey = "YOUR_API_KEY";
        const string ApiSecret = "YOUR_API_SECRET";

        const int BadKey = 100, BadSignature = 96, UnknownMethod = 112, BadRequest = 1,
            UnknownEmail = 2, WrongPassword = 3, LicenceRefused = 4, NotFound = 5;

        static readonly Dictionary<string, string> Users = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        static readonly Dictionary<string, Dictionary<string, object>> TradeManagers = new Dictionary<string, Dictionary<string, object>>();
        static readonly Dictionary<string, List<Dictionary<string, string>>> Snapshots = new Dictionary<string, List<Dictionary<string, string>>>();
        static readonly List<Dictionary<string, string>> TradeEvents = new List<Dictionary<string, string>>();
        static readonly List<Dictionary<string, string>> Errors = new List<Dictionary<string, string>>();
        static readonly JavaScriptSerializer Json = new JavaScriptSerializer { MaxJsonLength = int.MaxValue };
        static string LatestVersion;

        public static int Main(string[] args)
        {
            if (args.Length < 2)
            {
                Console.Error.WriteLine("usage: RestApiServer.exe <port> <users file> [latest version]");
                return 2;
            }
            foreach (var line in File.ReadAllLines(args[1]))
            {
                int colon = line.IndexOf(':');
                if (line.TrimStart().StartsWith("#") || colon <= 0) continue;
                Users[line.Substring(0, colon).Trim()] = line.Substring(colon + 1);
            }
            LatestVersion = args.Length > 2 ? args[2] : null;

            var listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + int.Parse(args[0]) + "/");
            listener.Start();
            Console.WriteLine("RestApiServer ready on http://127.0.0.1:" + args[0] + "/");
            Console.Out.Flush();
            while (true)
            {
                var context = listener.GetContext();
                string answer;
                try
                {
                    string body;
                    using (var reader = new StreamReader(context.Request.InputStream, Encoding.ASCII))
                        body = reader.ReadToEnd();
                    var form = ParseForm(body);
                    answer = Json.Serialize(Handle(form));
                    // One line per request on stdout: the method and the answer.
                    Console.WriteLine(form.Find(f => f.Key == "method").Value + " " + answer);
                    Console.Out.Flush();
                }
                catch (Exception ex)
                {
                    answer = Json.Serialize(Fail(BadRequest, ex.Message));
                }
                var bytes = Encoding.UTF8.GetBytes(answer);
                context.Response.ContentType = "application/json";
                context.Response.ContentLength64 = bytes.Length;
                context.Response.OutputStream.Write(bytes, 0, bytes.Length);
                context.Response.Close();
            }
        }

        /// <summary>The form fields in the order the client wrote them (the signature depends on it).</summary>
        static List<KeyValuePair<string, string>> ParseForm(string body)
        {
            var fields = new List<KeyValuePair<string, string>>();
            foreach (var part in body.Split('&'))
            {
                if (part.Length == 0) continue;
                int eq = part.IndexOf('=');
                string key = eq < 0 ? part : part.Substring(0, eq);
                string value = eq < 0 ? "" : Uri.UnescapeDataString(part.Substring(eq + 1).Replace('+', ' '));
                fields.Add(new KeyValuePair<string, string>(key, value));
            }
            return fields;
        }

        /// <summary>md5 hex of the secret followed by key+value of every field but apiSig, in sent order (ASCII, as the client hashes).</summary>
        static string Signature(List<KeyValuePair<string, string>> fields)
        {
            var s = new StringBuilder(ApiSecret);
            foreach (var f in fields)
                if (f.Key != "apiSig") s.Append(f.Key + f.Value);
            using (var md5 = MD5.Create())
                return string.Concat(md5.ComputeHash(Encoding.ASCII.GetBytes(s.ToString())).Select(b => b.ToString("x2")));
        }

        static Dictionary<string, object> Handle(List<KeyValuePair<string, string>> fields)
        {
            var p = new Dictionary<string, string>();
            foreach (var f in fields) p[f.Key] = f.Value;
            string sig;
            if (Get(p, "apiKey") != ApiKey) return Fail(BadKey, "Invalid API key");
            if (!p.TryGetValue("apiSig", out sig) || sig != Signature(fields)) return Fail(BadSignature, "Invalid signature");

            string method = Get(p, "method"), email = Get(p, "emailAddress");
            string account = email + "|" + Get(p, "brokerName") + "|" + Get(p, "accountNumber");
            switch (method)
            {
                case "garrator.test.echo":
                    return Ok(null, "format", Get(p, "format"), "api_key", Get(p, "apiKey"), "method", method, "echo", Get(p, "echo"));
                case "garrator.auth.people":
                    string password;
                    if (!Users.TryGetValue(email, out password)) return Fail(UnknownEmail, "Unknown e-mail address");
                    if (password != Get(p, "password")) return Fail(WrongPassword, "Wrong password");
                    return Ok(null, "message", "Authenticated");
                case "garrator.auth.license":
                    return Fail(LicenceRefused, "No licence is granted by this server");
                case "garrator.tradeManager.add":
                    var manager = new Dictionary<string, object>();
                    foreach (var key in new[] { "profileName", "tp1", "tp2", "tp3", "tp4", "stopLossBreakEven", "stopLossMove", "stopLossTrailing" })
                        if (Get(p, key) != "") manager[key] = p[key];
                    if (!manager.ContainsKey("profileName")) return Fail(BadRequest, "profileName missing");
                    TradeManagers[email + "|" + p["profileName"]] = manager;
                    return Ok(null, "message", "Trade manager stored");
                case "garrator.tradeManager.find":
                    Dictionary<string, object> found;
                    if (!TradeManagers.TryGetValue(email + "|" + Get(p, "profileName"), out found)) return Fail(NotFound, "Trade manager not found");
                    return Ok(null, "tradeManager", found);
                case "garrator.tradeManagers.find":
                    var all = TradeManagers.Where(t => t.Key.StartsWith(email + "|", StringComparison.Ordinal)).Select(t => (object)t.Value).ToList();
                    return Ok(null, "count", all.Count, "tradeManagers", all.Count > 0 ? all : null);
                case "garrator.publish.accountSnapshot":
                    return Ok(Publish("snapshots", Store(Snapshots, account, p)));
                case "garrator.publish.closedTrades":
                case "garrator.publish.openTrades":
                    var tickets = new List<object>();
                    // The client's array may end in null slots (type="null" items with no fields).
                    foreach (var ticket in ParseJson(Get(p, "tickets")).Elements("item").Where(t => t.Element("ticketNumber") != null))
                    {
                        tickets.Add(int.Parse(ticket.Element("ticketNumber").Value));
                    }
                    return Ok(Publish("tickets", tickets.Count > 0 ? tickets : null, "count", tickets.Count));
                case "garrator.publish.tradeEvent":
                    ParseJson(Get(p, "trade"));
                    ParseJson(Get(p, "manager"));
                    TradeEvents.Add(p);
                    return Ok(Publish("events", TradeEvents.Count));
                case "garrator.publish.error":
                    Errors.Add(p);
                    return Ok(Publish("errors", Errors.Count));
                case "garrator.console.getLatestVersion":
                    if (LatestVersion == null) return Fail(NotFound, "No version published");
                    return Ok(null, "version", LatestVersion);
            }
            return Fail(UnknownMethod, "Unknown method");
        }

        /// <summary>JSON as the XML of JsonReaderWriterFactory, the reader the client's serializer pairs with (it reads its \/Date(..)\/ values).</summary>
        static XElement ParseJson(string json)
        {
            using (var reader = JsonReaderWriterFactory.CreateJsonReader(Encoding.UTF8.GetBytes(json), XmlDictionaryReaderQuotas.Max))
                return XElement.Load(reader);
        }

        static int Store(Dictionary<string, List<Dictionary<string, string>>> store, string key, Dictionary<string, string> p)
        {
            List<Dictionary<string, string>> list;
            if (!store.TryGetValue(key, out list)) store[key] = list = new List<Dictionary<string, string>>();
            list.Add(p);
            return list.Count;
        }

        static string Get(Dictionary<string, string> p, string key)
        {
            string value;
            return p.TryGetValue(key, out value) ? value : "";
        }

        /// <summary>An object of the given name/value pairs; null and empty-string values are left out, since the client can't read them.</summary>
        static Dictionary<string, object> Publish(params object[] pairs)
        {
            var result = new Dictionary<string, object>();
            for (int i = 0; i < pairs.Length; i += 2)
                if (pairs[i + 1] != null && !"".Equals(pairs[i + 1])) result[(string)pairs[i]] = pairs[i + 1];
            return result;
        }

        static Dictionary<string, object> Ok(Dictionary<string, object> publish, params object[] pairs)
        {
            var result = Publish(new object[] { "stat", "ok" }.Concat(pairs).ToArray());
            if (publish != null) result["publish"] = publish;
            return result;
        }

        static Dictionary<string, object> Fail(int code, string message)
        {
            return Publish("stat", "fail", "code", code, "message", message);
        }
    }
}
