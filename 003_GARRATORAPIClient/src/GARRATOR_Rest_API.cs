/*
 * Sends signed, form-encoded POST requests to a configured REST endpoint and turns each JSON reply
 * into an XmlDocument, whose top-level elements are then read into result packets. Most public
 * methods fill a string dictionary with a method name and arguments and pass it to GetDoc. GetDoc
 * adds the API key and format, writes the body, appends an MD5 signature over the secret plus
 * every key and value, and parses the reply. CallAuthenticate2 writes and signs its body inline
 * instead of using GetDoc. Callers scan the root's child elements for stat, code, message and
 * similar names, then map stat to a flag on the returned packet. Calls share only the constant key
 * and secret and the configured URL; every Call method catches its exceptions, CallEcho showing
 * them in a message box and the others storing them on the packet.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Net;
using System.IO;
using System.Runtime.Serialization.Json;
using Microsoft.VisualBasic;
using System.Xml;
using System.Web;
using Microsoft.VisualBasic.CompilerServices;

namespace GARRATOR.APIClient
{
    /// <summary>
    /// All members are static and every call builds its own request, so the methods need no setup
    /// and no particular calling order.
    /// </summary>
    public class GARRATOR_Rest_API
    {
        private const bool IsDev = false;
        /// <summary>The Method name. Cannot be changed</summary>
        private const string Method = "POST";
        /// <summary>The Content Type name. Cannot be changed</summary>
        private const string ContentType = "application/x-www-form-urlencoded";
        /// <summary>
        /// Sent in the apiKey parameter, and also folded into the signed string as "apiKey"
        /// followed by this value.
        /// </summary>
        private const string apiKeyGARRATOR = "YOUR_API_KEY";
        /// <summary>
        /// Never written to the request body; it only prefixes the string that is MD5-hashed into
        /// apiSig.
        /// </summary>
        private const string apiSecretGARRATOR = "YOUR_API_SECRET";

        /// <summary>
        /// Called once per request, so a change to the configured address applies to the next
        /// request without any restart logic here.
        /// </summary>
        private static string URL()
        {
            // Reopens the running executable's configuration on each call. When the RestApiUrl key
            // is absent the indexer yields null, the ?. operator turns that into a null Value, and
            // ?? substitutes the built-in default address.
            return System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Configuration.ConfigurationUserLevel.None).AppSettings.Settings["RestApiUrl"]?.Value ?? "https://api.tradeconsole.example/services/rest/";

        }


        /// <summary>
        /// Mutates the caller's dictionary by adding apiKey and format, so a dictionary that
        /// already holds either key, including one reused from an earlier call, makes
        /// Dictionary.Add throw ArgumentException after the request stream is open and before any
        /// body bytes are written. One loop writes each pair into the body and into the signature
        /// string, so both see the same order. The signature goes last, and the stream is closed
        /// before GetResponse. The parsed reply is returned as object and cast back to XmlDocument
        /// by every caller.
        /// </summary>
        public static object GetDoc(Dictionary<string, string> Params)
        {
            WebRequest request = default(WebRequest);
            request = HttpWebRequest.Create(URL());
            request.Method = Method;
            request.ContentType = ContentType;
            // Opening the request stream starts the connection, so an unreachable host surfaces
            // here, before any parameter has been processed.
            var outStream = request.GetRequestStream();

            var s = new StringBuilder();
            // ASCII is enough for the body because UrlEncode output holds only ASCII characters;
            // keys are written without encoding.
            var encoding = new System.Text.ASCIIEncoding();

            Params.Add("apiKey", apiKeyGARRATOR);
            Params.Add("format", "JSON");


            //iterate through dictionary
            foreach (var pair in Params)
            {
                // The signed string joins each key directly to its raw value with no separators.
                // For example, method=garrator.test.echo followed by echo=hi contributes
                // "methodgarrator.test.echoechohi".
                s.Append(pair.Key + pair.Value);

                // Every pair, the first included, is written with a leading "&", so the body reads
                // "&method=...&echo=hi&apiKey=...&format=JSON". Values are URL-encoded here but
                // hashed unencoded above.
                var requestPayload = encoding.GetBytes("&" + pair.Key + "=" + HttpUtility.UrlEncode(pair.Value));
                outStream.Write(requestPayload, 0, requestPayload.Length);
            }

            //MD5 hashing
            var md5 = new System.Security.Cryptography.MD5CryptoServiceProvider();

            // The secret comes first, then the joined pairs. Encoding.ASCII replaces each
            // non-ASCII character with "?", so a value such as "café" is hashed as "caf?" while
            // the body carries its percent-encoded UTF-8 form.
            var hash = System.Text.Encoding.ASCII.GetBytes(apiSecretGARRATOR + s.ToString());

            // MD5 always produces 16 bytes, whatever the input length.
            hash = md5.ComputeHash(hash);

            string hashValue = null;

            // Each byte becomes two lowercase hex digits, so 0x0A gives "0a" and the finished
            // signature is 32 characters long. hashValue starts as null, and string concatenation
            // treats null as empty.
            foreach (var b in hash)
            {
                hashValue = hashValue + b.ToString("x2");
            }


            // apiSig follows every other parameter and is not itself part of the signed string.
            var requestPayload2 = encoding.GetBytes("&apiSig=" + hashValue.ToString());
            outStream.Write(requestPayload2, 0, requestPayload2.Length);
            // Closing the stream completes the request body; GetResponse can only be called after
            // this.
            outStream.Close();

            System.Xml.XmlDocument doc = new XmlDocument();

            // Disposing the response releases the connection, also on a read error: the pool holds two per host.
            using (var response = request.GetResponse())
            {
                // The JSON reader exposes the reply as XML: the top-level object becomes a root
                // element, and each property becomes a child element named after the property,
                // holding its value as text.
                var reader = JsonReaderWriterFactory.CreateJsonReader(response.GetResponseStream(), XmlDictionaryReaderQuotas.Max);
                // Read moves the reader onto the root element, so ReadOuterXml returns that whole
                // element, which becomes the document's first child.
                reader.Read();
                doc.LoadXml(reader.ReadOuterXml());
            }

            return doc;
        }

        /// <summary>
        /// Sends garrator.test.echo with the given message. The format, api_key and method values
        /// are read into locals only.
        /// </summary>
        public static string CallEcho(string Message)
        {
            string returnString = string.Empty;

            try
            {
                Dictionary<string, string> Params = new Dictionary<string, string>();
                Params.Add("method", "garrator.test.echo");
                Params.Add("echo", Message);

                System.Xml.XmlDocument doc = new XmlDocument();
                doc = (XmlDocument)GARRATOR_Rest_API.GetDoc(Params);

                string response_format = "";
                string response_api_key = "";
                string response_method = "";

                int i = 0;
                // Walks the root's child elements and takes each one's first child's text as its
                // value; names other than the three handled below are ignored.
                for (i = 0; i <= doc.ChildNodes[0].ChildNodes.Count - 1; i++)
                {
                    string nodeName = doc.ChildNodes[0].ChildNodes[i].Name;
                    string nodeValue = doc.ChildNodes[0].ChildNodes[i].ChildNodes[0].InnerText;
                    switch (nodeName)
                    {
                        case "format":
                            {
                                response_format = nodeValue;
                                break;
                            }

                        case "api_key":
                            {
                                response_api_key = nodeValue;
                                break;
                            }

                        case "method":
                            {
                                response_method = nodeValue;
                                break;
                            }
                    }
                }
            }

            catch (Exception ex)
            {
                // Any failure, including a network or parse error from GetDoc, is shown in a modal
                // message box instead of propagating, so the calling thread waits until the user
                // closes it.
                Interaction.MsgBox(ex.ToString(), MsgBoxStyle.OkOnly, null);
            }

            return returnString;

        }
        //garrator.auth.license
        public static AuthPacket CallAuthenticate2(string Email, string Password)
        {
            // Builds and signs a garrator.auth.license request by hand instead of through GetDoc,
            // with a fixed field order: format, emailAddress, password, apiKey, method, then
            // apiSig. Any failure, from connecting to parsing, is caught and returned on the
            // packet with IsAuthenticated false.
            AuthPacket AuthPacketReturn = new AuthPacket();

            string key = apiSecretGARRATOR;

            WebRequest request;
            string apiSignature = null;
            Stream outStream;

            string s;

            try
            {
                //request:
                request = HttpWebRequest.Create(URL());
                request.Method = Method;
                request.ContentType = ContentType;

                //hash calculation:
                var hashedStr = new System.Text.StringBuilder();
                // s holds the secret, which prefixes the signed string just as in GetDoc.
                s = key;
                outStream = request.GetRequestStream();

                var encoding = new System.Text.ASCIIEncoding();

                //1. format
                hashedStr.Append("format" + "JSON");
                //params
                var requestPayloadf = encoding.GetBytes("format=JSON");
                // The first field has no leading "&", so unlike GetDoc's body this one starts with
                // "format=JSON".
                outStream.Write(requestPayloadf, 0, requestPayloadf.Length);

                //2 email
                hashedStr.Append("emailAddress" + Email);
                //params
                var requestPayloade = encoding.GetBytes("&emailAddress=" + HttpUtility.UrlEncode(Email));
                // The email is URL-encoded in the body but appended raw to the signed string
                // above.
                outStream.Write(requestPayloade, 0, requestPayloade.Length);

                //3. password
                hashedStr.Append("password" + Password);
                //params
                var requestPayloadp = encoding.GetBytes("&password=" + HttpUtility.UrlEncode(Password));
                outStream.Write(requestPayloadp, 0, requestPayloadp.Length);

                //4.apikey
                hashedStr.Append("apiKey" + apiKeyGARRATOR);


                //params
                var requestPayloadk = encoding.GetBytes("&apiKey=" + apiKeyGARRATOR);
                // The key is written without URL encoding, unlike the email and password.
                outStream.Write(requestPayloadk, 0, requestPayloadk.Length);
                //5.method
                hashedStr.Append("method" + "garrator.auth.license");

                //params
                var requestPayloadm = encoding.GetBytes("&method=garrator.auth.license");
                outStream.Write(requestPayloadm, 0, requestPayloadm.Length);
                //MD5 hashing
                var md5 = new System.Security.Cryptography.MD5CryptoServiceProvider();
                // The signed string is the secret, then "formatJSON", "emailAddress" plus Email,
                // "password" plus Password, "apiKey" plus the key, and
                // "methodgarrator.auth.license", in the same order the fields were written.
                var hash = System.Text.Encoding.ASCII.GetBytes(s + hashedStr.ToString());
                hash = md5.ComputeHash(hash);

                foreach (var b in hash)
                {
                    // apiSignature starts as null; += treats it as empty, giving 32 hex characters
                    // after the 16 bytes.
                    apiSignature += b.ToString("x2");
                }

                //params
                var requestPayload2 = encoding.GetBytes("&apiSig=" + apiSignature.ToString());
                outStream.Write(requestPayload2, 0, requestPayload2.Length);
                // The body must be complete before GetResponse below is called.
                outStream.Close();


                //receiving response

                System.Xml.XmlDocument doc = new XmlDocument();


                // Disposing the response releases the connection, also on a read error: the pool holds two per host.
                using (var response = request.GetResponse())
                {
                    var reader = JsonReaderWriterFactory.CreateJsonReader(response.GetResponseStream(), XmlDictionaryReaderQuotas.Max);
                    reader.Read();
                    doc.LoadXml(reader.ReadOuterXml());
                }

                string response_stat = "";
                string response_code = "";
                string response_message = "";
                string response_license_expiry = "";
                int i;
                // Collects stat, code, message and licenseExpiry from the root's children; only
                // stat, code and message reach the packet.
                for (i = 0; i <= doc.ChildNodes[0].ChildNodes.Count - 1; i++)
                {
                    string nodeName = doc.ChildNodes[0].ChildNodes[i].Name;
                    string nodeValue = doc.ChildNodes[0].ChildNodes[i].ChildNodes[0].InnerText;
                    switch (nodeName)
                    {
                        case "stat":
                            {
                                response_stat = nodeValue;
                                break;
                            }

                        case "code":
                            {
                                response_code = nodeValue;
                                break;
                            }

                        case "message":
                            {
                                response_message = nodeValue;
                                break;
                            }

                        case "licenseExpiry":
                            {
                                response_license_expiry = nodeValue;
                                break;
                            }
                    }
                }

                // On a fail stat, code is converted with Convert.ToInt32. A missing code (still
                // "") or a non-numeric one throws FormatException, and the catch below records
                // that exception instead of the server's message.
                if (response_stat == "fail")
                {
                    AuthPacketReturn.IsAuthenticated = false;
                    AuthPacketReturn.ErrorCode = System.Convert.ToInt32(response_code);
                    AuthPacketReturn.ErrorMessage = response_message;
                }
                else if (response_stat == "ok")
                {
                    // A stat other than "ok" or "fail", including a missing one, leaves the
                    // packet's fields as its constructor set them.
                    AuthPacketReturn.IsAuthenticated = true;
                }

            }
            catch (Exception ex)
            {
                // The caller decides from Exception whether the failure was local or came from the
                // reply.
                AuthPacketReturn.Exception = ex;
                AuthPacketReturn.IsAuthenticated = false;


            }

            return AuthPacketReturn;

        }


        /// <summary>
        /// The optional arguments are always sent. With their defaults the body carries empty
        /// brokerName and accountType values and accountNumber "0", and those are signed like any
        /// other value.
        /// </summary>
        public static AuthPacket CallAuthPeople(string Email, string Password, string Version, string BrokerName = "", int AccountNumber = 0, string AccountType = "")
        {
            AuthPacket AuthPacketReturn = new AuthPacket();

            try
            {
                System.Xml.XmlDocument doc = new XmlDocument();
                Dictionary<string, string> Params = new Dictionary<string, string>();
                Params.Add("method", "garrator.auth.people");
                Params.Add("emailAddress", Email);
                Params.Add("password", Password);
                Params.Add("version", Version);
                Params.Add("brokerName", BrokerName);
                Params.Add("accountType", AccountType);
                // Convert.ToString on an int gives its decimal digits, so 12345 is sent as
                // "12345".
                Params.Add("accountNumber", System.Convert.ToString(AccountNumber));

                doc = (XmlDocument)GARRATOR_Rest_API.GetDoc(Params);

                string response_stat = "";
                string response_code = "";
                string response_message = "";
                string response_license_expiry = "";

                int i = 0;
                // Same parsing as in CallAuthenticate2; an element with no child node makes the
                // [0] access throw, which ends the method in the outer catch.
                for (i = 0; i <= doc.ChildNodes[0].ChildNodes.Count - 1; i++)
                {
                    string nodeName = doc.ChildNodes[0].ChildNodes[i].Name;
                    string nodeValue = doc.ChildNodes[0].ChildNodes[i].ChildNodes[0].InnerText;
                    switch (nodeName)
                    {
                        case "stat":
                            {
                                response_stat = nodeValue;
                                break;
                            }

                        case "code":
                            {
                                response_code = nodeValue;
                                break;
                            }

                        case "message":
                            {
                                response_message = nodeValue;
                                break;
                            }

                        case "licenseExpiry":
                            {
                                response_license_expiry = nodeValue;
                                break;
                            }
                    }
                }

                if (response_stat == "fail")
                {
                    AuthPacketReturn.IsAuthenticated = false;
                    // A fail stat with a non-numeric code ends in the catch below, with
                    // IsAuthenticated false.
                    AuthPacketReturn.ErrorCode = System.Convert.ToInt32(response_code);
                    AuthPacketReturn.ErrorMessage = response_message;
                }
                else if (response_stat == "ok")
                {
                    AuthPacketReturn.IsAuthenticated = true;
                }

            }
            catch (Exception ex)
            {
                AuthPacketReturn.Exception = ex;
                AuthPacketReturn.IsAuthenticated = false;


            }

            return AuthPacketReturn;

        }
        /// <summary>
        /// Sends the profile's four take-profit values and three stop-loss settings as decimal
        /// strings. No field of the reply is copied to the packet, so the returned AuthPacket tells
        /// the caller only whether an exception occurred.
        /// </summary>
        public static object CallTradeManagerAdd(string Email, string ProfileName, int TP1, int TP2, int TP3, int TP4, int StopLossBreakEven, int StopLossMove, int StopLossTrailing)
        {
            AuthPacket AuthPacketReturn = new AuthPacket();
            try
            {
                System.Xml.XmlDocument doc = new XmlDocument();

                Dictionary<string, string> Params = new Dictionary<string, string>();
                Params.Add("method", "garrator.tradeManager.add");
                Params.Add("emailAddress", Email);
                Params.Add("profileName", ProfileName);
                Params.Add("tp1", System.Convert.ToString(TP1));
                Params.Add("tp2", System.Convert.ToString(TP2));
                Params.Add("tp3", System.Convert.ToString(TP3));
                Params.Add("tp4", System.Convert.ToString(TP4));
                Params.Add("stopLossBreakEven", System.Convert.ToString(StopLossBreakEven));
                Params.Add("stopLossMove", System.Convert.ToString(StopLossMove));
                Params.Add("stopLossTrailing", System.Convert.ToString(StopLossTrailing));

                // The document returned here is not read further; only a thrown exception changes
                // the result.
                doc = (XmlDocument)GARRATOR_Rest_API.GetDoc(Params);
            }
            catch (Exception ex)
            {
                AuthPacketReturn.Exception = ex;

            }
            return AuthPacketReturn;

        }
        /// <summary>
        /// Looks up one profile by email and name, with the same result handling as
        /// CallTradeManagerAdd.
        /// </summary>
        public static object CallTradeManagerFind(string Email, string ProfileName)
        {
            AuthPacket AuthPacketReturn = new AuthPacket();
            try
            {
                System.Xml.XmlDocument doc = new XmlDocument();
                Dictionary<string, string> Params = new Dictionary<string, string>();
                Params.Add("method", "garrator.tradeManager.find");
                Params.Add("emailAddress", Email);
                Params.Add("profileName", ProfileName);

                doc = (XmlDocument)GARRATOR_Rest_API.GetDoc(Params);

            }
            catch (Exception ex)
            {
                AuthPacketReturn.Exception = ex;

            }
            return AuthPacketReturn;

        }
        /// <summary>
        /// Same as CallTradeManagerFind but keyed only by email, using the plural
        /// garrator.tradeManagers.find method name.
        /// </summary>
        public static object CallTradeManagersFindByEmailAddress(string Email)
        {
            AuthPacket AuthPacketReturn = new AuthPacket();
            try
            {
                System.Xml.XmlDocument doc = new XmlDocument();
                Dictionary<string, string> Params = new Dictionary<string, string>();
                Params.Add("method", "garrator.tradeManagers.find");
                Params.Add("emailAddress", Email);

                doc = (XmlDocument)GARRATOR_Rest_API.GetDoc(Params);

            }
            catch (Exception ex)
            {
                AuthPacketReturn.Exception = ex;

            }
            return AuthPacketReturn;

        }

        /// <summary>
        /// Sends the same method name as CallAuthenticate2, but through GetDoc. It therefore adds
        /// brokerName and accountType and uses GetDoc's parameter order, leading "&amp;" and
        /// signature loop.
        /// </summary>
        public static AuthPacket CallAuthLicense(string Email, string Password, string BrokerName, string AccountType)
        {
            //garrator.auth.license
            AuthPacket AuthPacketReturn = new AuthPacket();
            try
            {
                System.Xml.XmlDocument doc = new XmlDocument();
                Dictionary<string, string> Params = new Dictionary<string, string>();
                Params.Add("method", "garrator.auth.license");
                Params.Add("emailAddress", Email);
                Params.Add("password", Password);
                Params.Add("brokerName", BrokerName);
                Params.Add("accountType", AccountType);

                doc = (XmlDocument)GARRATOR_Rest_API.GetDoc(Params);

                string response_stat = "";
                string response_code = "";
                string response_message = "";
                string response_license_expiry = "";

                int i = 0;
                for (i = 0; i <= doc.ChildNodes[0].ChildNodes.Count - 1; i++)
                {
                    string nodeName = doc.ChildNodes[0].ChildNodes[i].Name;
                    string nodeValue = doc.ChildNodes[0].ChildNodes[i].ChildNodes[0].InnerText;
                    switch (nodeName)
                    {
                        case "stat":
                            {
                                response_stat = nodeValue;
                                break;
                            }

                        case "code":
                            {
                                response_code = nodeValue;
                                break;
                            }

                        case "message":
                            {
                                response_message = nodeValue;
                                break;
                            }

                        case "licenseExpiry":
                            {
                                response_license_expiry = nodeValue;
                                break;
                            }
                    }
                }

                // Same mapping as the other auth calls: a fail stat with an unparsable code ends
                // in the catch, with IsAuthenticated false.
                if (response_stat == "fail")
                {
                    AuthPacketReturn.IsAuthenticated = false;
                    AuthPacketReturn.ErrorCode = System.Convert.ToInt32(response_code);
                    AuthPacketReturn.ErrorMessage = response_message;
                }
                else if (response_stat == "ok")
                {
                    AuthPacketReturn.IsAuthenticated = true;
                }

            }
            catch (Exception ex)
            {
                AuthPacketReturn.Exception = ex;
                AuthPacketReturn.IsAuthenticated = false;


            }

            return AuthPacketReturn;

        }

        /// <summary>
        /// The username is sent as emailAddress, and success is reported through IsAuthenticated,
        /// as in the auth calls.
        /// </summary>
        public static object CallPublishAccountSnapshot(string username, string AccountNumber, string BrokerName, double Balance, double Equity, double Margin, double freeMargin, double floatingPl, int numberOpenPositions, double accountFloatingPercent, double accountRiskPercent, string accountType, string currency)
        {

            //garrator.publish.accountSnapshot
            AuthPacket AuthPacketReturn = new AuthPacket();
            try
            {
                System.Xml.XmlDocument doc = new XmlDocument();
                Dictionary<string, string> Params = new Dictionary<string, string>();
                Params.Add("method", "garrator.publish.accountSnapshot");
                Params.Add("emailAddress", username);
                // Convert.ToString on a double uses the current culture, so 1234.5 becomes
                // "1234,5" under a culture with a comma decimal separator, and that text is both
                // sent and signed.
                Params.Add("balance", System.Convert.ToString(Balance));
                Params.Add("equity", System.Convert.ToString(Equity));
                Params.Add("margin", System.Convert.ToString(Margin));
                Params.Add("freeMargin", System.Convert.ToString(freeMargin));
                Params.Add("floatingPl", System.Convert.ToString(floatingPl));
                // The account number arrives here as a string and is sent unchanged, unlike the
                // int account numbers in the other publish calls.
                Params.Add("accountNumber", AccountNumber);
                Params.Add("brokerName", BrokerName);
                Params.Add("numberOpenPositions", System.Convert.ToString(numberOpenPositions));
                Params.Add("accountFloatingPercent", System.Convert.ToString(accountFloatingPercent));
                Params.Add("accountRiskPercent", System.Convert.ToString(accountRiskPercent));
                Params.Add("accountType", accountType);
                Params.Add("currency", currency);

                doc = (XmlDocument)GARRATOR_Rest_API.GetDoc(Params);

                string response_stat = "";
                string response_code = "";
                string response_message = "";
                string response_publish = "";

                int i = 0;
                for (i = 0; i <= doc.ChildNodes[0].ChildNodes.Count - 1; i++)
                {
                    string nodeName = doc.ChildNodes[0].ChildNodes[i].Name;
                    string nodeValue = doc.ChildNodes[0].ChildNodes[i].ChildNodes[0].InnerText;
                    switch (nodeName)
                    {
                        case "stat":
                            {
                                response_stat = nodeValue;
                                break;
                            }

                        case "code":
                            {
                                response_code = nodeValue;
                                break;
                            }

                        case "message":
                            {
                                response_message = nodeValue;
                                break;
                            }

                        case "publish":
                            {
                                response_publish = nodeValue;
                                break;
                            }
                    }
                }

                // The publish element is read into a local only; the packet reflects stat, code
                // and message.
                if (response_stat == "fail")
                {
                    AuthPacketReturn.IsAuthenticated = false;
                    AuthPacketReturn.ErrorCode = System.Convert.ToInt32(response_code);
                    AuthPacketReturn.ErrorMessage = response_message;
                }
                else if (response_stat == "ok")
                {
                    AuthPacketReturn.IsAuthenticated = true;
                }

            }
            catch (Exception ex)
            {
                AuthPacketReturn.Exception = ex;
                AuthPacketReturn.IsAuthenticated = false;


            }

            return AuthPacketReturn;
        }


        /// <summary>
        /// DataContractJsonSerializer writes a [Serializable] type without data-contract attributes
        /// field by field, using the exact field names as keys and DateTime values in its
        /// "\/Date(...)\/" form.
        /// </summary>
        [Serializable()]
        public class ClosedTicket
        {
            public int ticketNumber;
            public System.DateTime openDateTime;
            //[OP_BUY,OP_SELL,OP_BUYLIMIT,OP_SELLLIMIT,OP_BUYSTOP,OP_SELLSTOP]
            public string orderType;
            public double size;
            public string symbol;
            public double openPrice;
            public double stopLoss;
            public double takeProfit;
            public System.DateTime closeDateTime;
            public double closePrice;
            public double commission;
            public double taxes;
            public double swap;
            public double profit;
            public System.DateTime modifiedDateTime;
            public double tPPips;
            public double sLPips;
            public double currentProfitPips;
            public string comment;
            public int magicNumber;
        }

        /// <summary>
        /// Has the same fields as ClosedTicket except closeDateTime, with modifiedDateTime declared
        /// last; closePrice is still present.
        /// </summary>
        [Serializable()]
        public class OpenTicket
        {
            public int ticketNumber;
            public System.DateTime openDateTime;
            //[OP_BUY,OP_SELL,OP_BUYLIMIT,OP_SELLLIMIT,OP_BUYSTOP,OP_SELLSTOP]
            public string orderType;
            public double size;
            public string symbol;
            public double openPrice;
            public double stopLoss;
            public double takeProfit;
            public double closePrice;
            public double commission;
            public double taxes;
            public double swap;
            public double profit;
            public double tPPips;
            public double sLPips;
            public double currentProfitPips;
            public string comment;
            public int magicNumber;
            public System.DateTime modifiedDateTime;
        }


        /// <summary>
        /// Serializes the whole ticket array to a JSON array and sends it as a single URL-encoded
        /// tickets parameter, so the full JSON text is also part of the signed string. The reply's
        /// publish element fills SuccessTickets, and stat decides IsPublished.
        /// </summary>
        public static ClosedTradesPublishPacket CallPublishClosedTrades(string Username, string BrokerName, int AccountNumber, ClosedTicket[] Tickets)
        {
            ClosedTradesPublishPacket returnPacket = new ClosedTradesPublishPacket();
            try
            {
                System.Xml.XmlDocument doc = new XmlDocument();

                var json = new System.Web.Script.Serialization.JavaScriptSerializer().Serialize(Tickets);
                MemoryStream ms = new MemoryStream();
                // The serializer is built for ClosedTicket[], so an empty array is sent as "[]".
                var ser = new DataContractJsonSerializer(typeof(ClosedTicket[]));
                ser.WriteObject(ms, Tickets);
                // Rewinding to 0 after writing lets the StreamReader read the JSON from the start;
                // without it ReadToEnd would return an empty string.
                ms.Position = 0;

                //a reader to read the Json string from memory stream
                StreamReader sr = new StreamReader(ms);

                //your json
                string strJSON = sr.ReadToEnd();

                Dictionary<string, string> Params = new Dictionary<string, string>();
                Params.Add("method", "garrator.publish.closedTrades");
                Params.Add("emailAddress", Username);
                Params.Add("accountNumber", System.Convert.ToString(AccountNumber));
                Params.Add("brokerName", BrokerName);
                Params.Add("tickets", strJSON);
                string response_stat = "";
                string response_code = "";
                string response_message = "";
                string response_publish = "";

                doc = (XmlDocument)GARRATOR_Rest_API.GetDoc(Params);

                int i = 0;
                for (i = 0; i <= doc.ChildNodes[0].ChildNodes.Count - 1; i++)
                {
                    string nodeName = "";
                    string nodeValue = "";
                    try
                    {
                        nodeName = doc.ChildNodes[0].ChildNodes[i].Name;
                        // For publish, the element's first child is expected to hold one element
                        // per accepted ticket. Each child's text is added to SuccessTickets, while
                        // other names take their first child's text as the value.
                        if (nodeName == "publish")
                        {
                            // The foreach casts every child to XmlElement, so a text or other
                            // non-element child throws InvalidCastException. The inner catch
                            // swallows it, and tickets added before that point stay in the list.
                            foreach (XmlElement xmlTickets in doc.ChildNodes[0].ChildNodes[i].ChildNodes[0].ChildNodes)
                            {
                                returnPacket.SuccessTickets.Add(xmlTickets.InnerText);
                            }
                        }
                        else
                        {
                            nodeValue = doc.ChildNodes[0].ChildNodes[i].ChildNodes[0].InnerText;
                        }
                    }
                    catch (Exception ex)
                    {

                    }

                    // This runs even after an inner exception, with nodeValue still "". A stat
                    // element with no child therefore stores "", and neither branch below applies.
                    // The publish case always stores "" because its text never reaches nodeValue.
                    switch (nodeName)
                    {
                        case "stat":
                            {
                                response_stat = nodeValue;
                                break;
                            }

                        case "code":
                            {
                                response_code = nodeValue;
                                break;
                            }

                        case "message":
                            {
                                response_message = nodeValue;
                                break;
                            }

                        case "publish":
                            {
                                response_publish = nodeValue;
                                break;
                            }
                    }
                }

                if (response_stat == "fail")
                {
                    returnPacket.IsPublished = false;
                    // A non-numeric code throws here and moves to the outer catch, which sets
                    // IsPublished false and keeps the exception.
                    returnPacket.ErrorCode = System.Convert.ToInt32(response_code);
                    returnPacket.ErrorMessage = response_message;
                }
                else if (response_stat == "ok")
                {
                    returnPacket.IsPublished = true;
                }

            }
            catch (Exception ex)
            {
                returnPacket.Exception = ex;
                returnPacket.IsPublished = false;


            }

            return returnPacket;
        }

        /// <summary>
        /// Follows the same flow as CallPublishClosedTrades for OpenTicket arrays, but the publish
        /// element is read only as plain text, so SuccessTickets is not filled.
        /// </summary>
        public static ClosedTradesPublishPacket CallPublishOpenTrades(string Username, string BrokerName, int AccountNumber, OpenTicket[] Tickets)
        {
            ClosedTradesPublishPacket returnPacket = new ClosedTradesPublishPacket();
            try
            {
                System.Xml.XmlDocument doc = new XmlDocument();

                var json = new System.Web.Script.Serialization.JavaScriptSerializer().Serialize(Tickets);
                MemoryStream ms = new MemoryStream();
                // The serializer type must match the array's element type; using OpenTicket[] here
                // writes the open-ticket fields, including modifiedDateTime.
                var ser = new DataContractJsonSerializer(typeof(OpenTicket[]));
                ser.WriteObject(ms, Tickets);
                ms.Position = 0;

                //a reader to read the Json string from memory stream
                StreamReader sr = new StreamReader(ms);

                //your json
                string strJSON = sr.ReadToEnd();

                Dictionary<string, string> Params = new Dictionary<string, string>();
                Params.Add("method", "garrator.publish.openTrades");
                Params.Add("emailAddress", Username);
                Params.Add("accountNumber", System.Convert.ToString(AccountNumber));
                Params.Add("brokerName", BrokerName);
                Params.Add("tickets", strJSON);
                string response_stat = "";
                string response_code = "";
                string response_message = "";
                string response_publish = "";

                doc = (XmlDocument)GARRATOR_Rest_API.GetDoc(Params);

                int i = 0;
                for (i = 0; i <= doc.ChildNodes[0].ChildNodes.Count - 1; i++)
                {
                    string nodeName = "";
                    string nodeValue = "";
                    try
                    {
                        nodeName = doc.ChildNodes[0].ChildNodes[i].Name;
                        // The inner try lets one malformed element, such as one with no child
                        // node, count as an empty value instead of aborting the rest of the loop.
                        nodeValue = doc.ChildNodes[0].ChildNodes[i].ChildNodes[0].InnerText;
                    }
                    catch (Exception ex)
                    {

                    }

                    switch (nodeName)
                    {
                        case "stat":
                            {
                                response_stat = nodeValue;
                                break;
                            }

                        case "code":
                            {
                                response_code = nodeValue;
                                break;
                            }

                        case "message":
                            {
                                response_message = nodeValue;
                                break;
                            }

                        case "publish":
                            {
                                response_publish = nodeValue;
                                break;
                            }
                    }
                }

                if (response_stat == "fail")
                {
                    returnPacket.IsPublished = false;
                    returnPacket.ErrorCode = System.Convert.ToInt32(response_code);
                    returnPacket.ErrorMessage = response_message;
                }
                else if (response_stat == "ok")
                {
                    returnPacket.IsPublished = true;
                }

            }
            catch (Exception ex)
            {
                returnPacket.Exception = ex;
                returnPacket.IsPublished = false;


            }

            return returnPacket;
        }


        /// <summary>
        /// Serialized field by field under the exact field names, so the JSON keys differ in
        /// casing: tp1LotSize versus tp2Lotsize, tp3Lotsize and tp4Lotsize.
        /// </summary>
        [Serializable()]
        public class tradeManager
        {
            public string profileName;
            public int ticketNumber;

            public bool useBE;
            public int beAtPips;

            public bool useTP1;
            public double tp1LotSize;
            public int tp1PipsUpTrigger;

            public bool useTP2;
            public double tp2Lotsize;
            public int tp2PipsUpTrigger;

            public bool useTP3;
            public double tp3Lotsize;
            public int tp3PipsUpTrigger;

            public bool useTP4;
            public double tp4Lotsize;
            public int tp4PipsUpTrigger;
        }

        /// <summary>
        /// Sends one trade and its manager settings as two separate JSON parameters, trade and
        /// manager, alongside account details. TriggerPips goes through the culture-dependent
        /// Convert.ToString, while doubles inside the JSON are written by
        /// DataContractJsonSerializer in invariant form.
        /// </summary>
        public static PublishTradeEventPacket CallPublishTradeEvent(string Username, string eventType, double TriggerPips, string BrokerName, int AccountNumber, string AccountType, string AccountCurrency, GARRATOR_Rest_API.OpenTicket Trade, GARRATOR_Rest_API.tradeManager Manager)
        {
            PublishTradeEventPacket PublishTradeEventPacketReturn = new PublishTradeEventPacket();
            try
            {
                //Serialize trade
                MemoryStream msT = new MemoryStream();
                var serT = new DataContractJsonSerializer(typeof(OpenTicket));
                serT.WriteObject(msT, Trade);
                // Rewound for the same reason as in the ticket publish calls: reading starts where
                // writing stopped unless Position is reset.
                msT.Position = 0;

                //a reader to read the Json string from memory stream
                StreamReader srT = new StreamReader(msT);

                //your json
                string TradeJSON = srT.ReadToEnd();

                //Serialize tradeManager
                MemoryStream ms = new MemoryStream();
                var ser = new DataContractJsonSerializer(typeof(tradeManager));
                ser.WriteObject(ms, Manager);
                // A separate stream and serializer are needed because the two objects are of
                // different types.
                ms.Position = 0;

                //a reader to read the Json string from memory stream
                StreamReader sr = new StreamReader(ms);

                //your json
                string TradeManagerJSON = sr.ReadToEnd();



                System.Xml.XmlDocument doc = new XmlDocument();

                Dictionary<string, string> Params = new Dictionary<string, string>();
                Params.Add("method", "garrator.publish.tradeEvent");
                Params.Add("emailAddress", Username);
                Params.Add("eventType", eventType);
                Params.Add("accountNumber", System.Convert.ToString(AccountNumber));
                Params.Add("accountType", AccountType);
                Params.Add("brokerName", BrokerName);
                Params.Add("accountCurrency", AccountCurrency);
                Params.Add("triggerPips", System.Convert.ToString(TriggerPips));

                Params.Add("trade", TradeJSON);
                Params.Add("manager", TradeManagerJSON);


                // Both JSON strings are URL-encoded in the body and signed raw by GetDoc.
                doc = (XmlDocument)GARRATOR_Rest_API.GetDoc(Params);

                string response_stat = "";
                string response_code = "";
                string response_message = "";
                string response_publish = "";

                int i = 0;
                for (i = 0; i <= doc.ChildNodes[0].ChildNodes.Count - 1; i++)
                {
                    string nodeName = "";
                    string nodeValue = "";
                    try
                    {
                        nodeName = doc.ChildNodes[0].ChildNodes[i].Name;
                        nodeValue = doc.ChildNodes[0].ChildNodes[i].ChildNodes[0].InnerText;
                    }
                    catch (Exception ex)
                    {

                    }

                    switch (nodeName)
                    {
                        case "stat":
                            {
                                response_stat = nodeValue;
                                break;
                            }

                        case "code":
                            {
                                response_code = nodeValue;
                                break;
                            }

                        case "message":
                            {
                                response_message = nodeValue;
                                break;
                            }

                        case "publish":
                            {
                                response_publish = nodeValue;
                                break;
                            }
                    }
                }

                // Success is reported through IsAuthenticated even for this publish call; a fail
                // stat with a non-numeric code ends in the outer catch.
                if (response_stat == "fail")
                {
                    PublishTradeEventPacketReturn.IsAuthenticated = false;
                    PublishTradeEventPacketReturn.ErrorCode = System.Convert.ToInt32(response_code);
                    PublishTradeEventPacketReturn.ErrorMessage = response_message;
                }
                else if (response_stat == "ok")
                {
                    PublishTradeEventPacketReturn.IsAuthenticated = true;
                }

            }
            catch (Exception ex)
            {
                PublishTradeEventPacketReturn.Exception = ex;
                PublishTradeEventPacketReturn.IsAuthenticated = false;


            }

            return PublishTradeEventPacketReturn;
        }
        //garrator.console.getLatestVersion

        public static object CallGetLatestVersion()
        {
            // No field of the reply is copied to the packet; the returned object carries only an
            // exception when the request or parse failed.
            PublishTradeEventPacket PublishTradeEventPacketReturn = new PublishTradeEventPacket();
            try
            {
                System.Xml.XmlDocument doc = new XmlDocument();

                Dictionary<string, string> Params = new Dictionary<string, string>();
                Params.Add("method", "garrator.console.getLatestVersion");


                doc = (XmlDocument)GARRATOR_Rest_API.GetDoc(Params);

            }
            catch (Exception ex)
            {
                PublishTradeEventPacketReturn.Exception = ex;

            }

            return PublishTradeEventPacketReturn;

        }

        //garrator.publish.error
        public static object CallReportError(string Location, Exception Exception, string Broker, string AdditionalMessage, string OS, string Memory, string Username, string Version)
        {
            // The error report is itself a signed request, so it can fail for the same network
            // reasons as the call being reported.
            AuthPacket AuthPacketReturn = new AuthPacket();
            try
            {
                System.Xml.XmlDocument doc = new XmlDocument();
                Dictionary<string, string> Params = new Dictionary<string, string>();
                Params.Add("method", "garrator.publish.error");
                Params.Add("emailAddress", Username);
                Params.Add("version", Version);
                // Exception.ToString() is sent twice, as errorDetails and as exception. A null
                // Exception makes this call throw NullReferenceException, which the catch turns
                // into the packet's Exception.
                Params.Add("errorDetails", Exception.ToString());
                Params.Add("errorLocation", Location);
                Params.Add("broker", Broker);
                Params.Add("exception", Exception.ToString());
                Params.Add("errorAdditionalInfo", AdditionalMessage);
                Params.Add("operatingSystem", OS);
                Params.Add("memory", Memory);


                doc = (XmlDocument)GARRATOR_Rest_API.GetDoc(Params);

                string response_stat = "";
                string response_code = "";
                string response_message = "";
                string response_publish = "";

                int i = 0;
                for (i = 0; i <= doc.ChildNodes[0].ChildNodes.Count - 1; i++)
                {
                    string nodeName = doc.ChildNodes[0].ChildNodes[i].Name;
                    string nodeValue = doc.ChildNodes[0].ChildNodes[i].ChildNodes[0].InnerText;
                    switch (nodeName)
                    {
                        case "stat":
                            {
                                response_stat = nodeValue;
                                break;
                            }

                        case "code":
                            {
                                response_code = nodeValue;
                                break;
                            }

                        case "message":
                            {
                                response_message = nodeValue;
                                break;
                            }

                        case "publish":
                            {
                                response_publish = nodeValue;
                                break;
                            }
                    }
                }

                if (response_stat == "fail")
                {
                    AuthPacketReturn.IsAuthenticated = false;
                    // A fail stat with an unparsable code ends in the catch, with IsAuthenticated
                    // false.
                    AuthPacketReturn.ErrorCode = System.Convert.ToInt32(response_code);
                    AuthPacketReturn.ErrorMessage = response_message;
                }
                else if (response_stat == "ok")
                {
                    AuthPacketReturn.IsAuthenticated = true;
                }

            }
            catch (Exception ex)
            {
                AuthPacketReturn.Exception = ex;
                AuthPacketReturn.IsAuthenticated = false;


            }

            return AuthPacketReturn;

        }

    }

}
