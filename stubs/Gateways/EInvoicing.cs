// Stand-in for the tax authority's e-invoicing gateway (…/e-invoicing/<developer-portal|simulation|core>/…):
// issues compliance and production credentials (certificates signed by the stand-in's CA for the
// CSR's key), checks compliance invoices, and reports or clears invoices. The valid OTPs are in
// einvoicing.json; issued credentials are kept in memory for the life of the process.
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Text.Json;

namespace Gateways
{
    public static class EInvoicing
    {
        class Credential
        {
            public string Secret, Kind, RequestId;
            public X509Certificate2 Certificate;
        }

        static readonly Dictionary<string, Credential> credentials = new();
        static X509Certificate2 ca;
        static string[] otps;
        static long requests = 1234567890123;

        public static void Map(WebApplication app, X509Certificate2 issuer)
        {
            ca = issuer;
            otps = JsonDocument.Parse(File.ReadAllText("einvoicing.json"), new JsonDocumentOptions { CommentHandling = JsonCommentHandling.Skip }).RootElement.GetProperty("Otps").EnumerateArray().Select(o => o.GetString()).ToArray();

            // The {env} segment is never read, so developer-portal, simulation and core share one
            // OTP list and one credential store here, where the real gateway keeps its
            // environments apart.
            app.MapPost("/e-invoicing/{env}/compliance", async (HttpRequest req) =>
            {
                // Any OTP in the list is accepted as often as it is sent and never expires, unlike
                // the real gateway's one-time codes.
                if (!otps.Contains(req.Headers["OTP"].ToString()))
                    return Error(400, "Invalid-OTP", "The OTP is not valid");
                var csr = ReadCsr(await Body(req), out string fault);
                if (csr == null)
                    return Error(400, "Invalid-CSR", fault);
                return Issue(csr, "compliance");
            });

            app.MapPost("/e-invoicing/{env}/production/csids", async (HttpRequest req) =>
            {
                var cred = Authorized(req, "compliance");
                if (cred == null)
                    return Unauthorized("compliance");
                var body = await Body(req);
                if (!body.TryGetProperty("compliance_request_id", out var id) || id.ToString() != cred.RequestId)
                    return Error(400, "Invalid-Request-ID", "The compliance request ID is not the one of these credentials");
                var csr = new CertificateRequest(cred.Certificate.SubjectName, cred.Certificate.PublicKey, HashAlgorithmName.SHA256);
                foreach (var ext in cred.Certificate.Extensions)
                    if (ext is not X509AuthorityKeyIdentifierExtension)
                        csr.CertificateExtensions.Add(ext);
                return Issue(csr, "production");
            });

            app.MapMethods("/e-invoicing/{env}/production/csids", new[] { "PATCH" }, async (HttpRequest req) =>
            {
                if (Authorized(req, "production") == null)
                    return Unauthorized("production");
                if (!otps.Contains(req.Headers["OTP"].ToString()))
                    return Error(400, "Invalid-OTP", "The OTP is not valid");
                var csr = ReadCsr(await Body(req), out string fault);
                if (csr == null)
                    return Error(400, "Invalid-CSR", fault);
                return Issue(csr, "production");
            });

            app.MapPost("/e-invoicing/{env}/compliance/invoices", (HttpRequest req) => Submit(req, "compliance", null));
            app.MapPost("/e-invoicing/{env}/invoices/reporting/single", (HttpRequest req) => Submit(req, "production", "reporting"));
            app.MapPost("/e-invoicing/{env}/invoices/clearance/single", (HttpRequest req) => Submit(req, "production", "clearance"));
        }

        static async Task<JsonElement> Body(HttpRequest req)
        {
            try { return await JsonSerializer.DeserializeAsync<JsonElement>(req.Body); }
            catch (JsonException) { return default; }
        }

        static IResult Error(int status, string code, string message) =>
            Results.Json(new { errors = new[] { new { code, message } } }, statusCode: status);

        static IResult Unauthorized(string kind) =>
            Error(401, "Unauthorized", "The credentials are not those of an issued " + kind + " CSID");

        // The CSR arrives as the Base64 of its PEM text.
        static CertificateRequest ReadCsr(JsonElement body, out string fault)
        {
            fault = "";
            try
            {
                string pem = Encoding.ASCII.GetString(Convert.FromBase64String(body.GetProperty("csr").GetString()));
                return CertificateRequest.LoadSigningRequestPem(pem, HashAlgorithmName.SHA256, CertificateRequestLoadOptions.UnsafeLoadCertificateExtensions, RSASignaturePadding.Pkcs1);
            }
            catch (Exception ex)
            {
                fault = "The CSR could not be read: " + ex.Message;
                return null;
            }
        }

        // A certificate for the request's key, signed by the CA; the token is the Base64 of the
        // certificate's Base64 text, the secret a random string.
        static IResult Issue(CertificateRequest csr, string kind)
        {
            var serial = RandomNumberGenerator.GetBytes(12);
            serial[0] &= 0x7F;
            var cert = csr.Create(ca.SubjectName, X509SignatureGenerator.CreateForECDsa(ca.GetECDsaPrivateKey()),
                DateTimeOffset.UtcNow.AddDays(-1), DateTimeOffset.UtcNow.AddYears(1), serial);
            var cred = new Credential
            {
                Secret = Convert.ToBase64String(RandomNumberGenerator.GetBytes(24)),
                Kind = kind,
                RequestId = Interlocked.Increment(ref requests).ToString(),
                Certificate = cert
            };
            string token = Convert.ToBase64String(Encoding.ASCII.GetBytes(Convert.ToBase64String(cert.RawData)));
            lock (credentials) credentials[token] = cred;
            return Results.Json(new { requestID = cred.RequestId, tokenType = "http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-x509-token-profile-1.0#X509v3", dispositionMessage = "ISSUED", binarySecurityToken = token, secret = cred.Secret, errors = (object)null });
        }

        // The issued credential of the given kind whose Basic credentials "token:secret" the request holds, or null.
        static Credential Authorized(HttpRequest req, string kind)
        {
            string auth = req.Headers.Authorization.ToString();
            if (!auth.StartsWith("Basic ", StringComparison.OrdinalIgnoreCase))
                return null;
            try
            {
                string[] pair = Encoding.UTF8.GetString(Convert.FromBase64String(auth.Substring(6).Trim())).Split(':', 2);
                lock (credentials)
                    return pair.Length == 2 && credentials.TryGetValue(pair[0], out var c) && c.Secret == pair[1] && c.Kind == kind ? c : null;
            }
            catch (FormatException) { return null; }
        }

        // Checks the invoice; mode null is the compliance check, which answers the status that fits the
        // invoice's type (standard: clearance, simplified: reporting).
        static async Task<IResult> Submit(HttpRequest req, string kind, string mode)
        {
            if (Authorized(req, kind) == null)
                return Unauthorized(kind);
            var body = await Body(req);
            string Field(string n) => body.ValueKind == JsonValueKind.Object && body.TryGetProperty(n, out var v) ? v.GetString() : "";
            // Only the hash, UUID, signature and signing certificate are checked; the real gateway
            // also applies its business rules to the invoice content and can answer warnings,
            // which this one never does.
            var errors = InvoiceCheck.Check(Field("invoice"), Field("invoiceHash"), Field("uuid"), ca, out bool standard);
            bool pass = errors.Count == 0;
            var results = new
            {
                infoMessages = Array.Empty<object>(),
                warningMessages = Array.Empty<object>(),
                errorMessages = errors.Select(e => new { type = "ERROR", code = e.Key, category = "INVOICE_ERRORS", message = e.Value, status = "ERROR" }).ToArray(),
                status = pass ? "PASS" : "ERROR"
            };
            mode ??= standard ? "clearance" : "reporting";
            // A cleared invoice is returned exactly as it was submitted, while the real gateway
            // returns the invoice with its own stamp added.
            object reply = mode == "clearance"
                ? new { validationResults = results, clearanceStatus = pass ? "CLEARED" : "NOT_CLEARED", clearedInvoice = pass ? Field("invoice") : null }
                : new { validationResults = results, reportingStatus = pass ? "REPORTED" : "NOT_REPORTED" };
            return Results.Json(reply, statusCode: pass ? 200 : 400);
        }
    }
}
