// Stand-in for the WhatsApp messaging gateway (device linking, sending, account state) and the SMS
// gateway that 001 App_WhatsApp calls. Accounts come from accounts.json; every linking code, message
// and SMS is written as one JSON file to the folder "outbox" in the working directory.
using System.Text.Json;
using QRCoder;

namespace Gateways
{
    public class Account
    {
        public string Company { get; set; }
        public string User { get; set; }
        public string Password { get; set; }
        public List<LinkedNumber> Numbers { get; set; }
    }

    public class LinkedNumber
    {
        public string Number { get; set; }
        public bool Linked { get; set; }
        public int Days { get; set; }
    }

    public static class Messaging
    {
        static List<Account> accounts;
        static int seq;

        public static void Map(WebApplication app)
        {
            accounts = JsonSerializer.Deserialize<List<Account>>(File.ReadAllText("accounts.json"), new JsonSerializerOptions { ReadCommentHandling = JsonCommentHandling.Skip });
            Directory.CreateDirectory("outbox");

            // Link a device: a fresh linking code for a known account and number, drawn as a QR image.
            app.MapGet("/api/Getbarcode/{company}/{user}/{password}/{number}/{n}", (string company, string user, string password, string number) =>
            {
                var acc = accounts.FirstOrDefault(a => a.Company == company && a.User == user && a.Password == password);
                if (acc == null)
                    return Results.Json(new { status = false, message = "Unknown account", qcode = "0", data = "" });
                if (!acc.Numbers.Any(x => x.Number == number))
                    return Results.Json(new { status = false, message = "Number " + number + " is not registered for this account", qcode = "0", data = "" });
                string code = Convert.ToHexString(Guid.NewGuid().ToByteArray()) + "," + number;
                // Issuing a code never sets Linked or changes Days: no endpoint here updates them,
                // so they change only by editing accounts.json and restarting, whereas a real link
                // becomes active once the phone scans the code.
                Record("link", new { company, number, code });
                byte[] png = new PngByteQRCode(new QRCodeGenerator().CreateQrCode(code, QRCodeGenerator.ECCLevel.M)).GetGraphic(8);
                string data = JsonSerializer.Serialize(new { qr = "data:image/png;base64," + Convert.ToBase64String(png) });
                return Results.Json(new { status = true, message = "Scan the code with the phone", qcode = "1", data });
            });

            // Send one text, document or media message from a linked number of the account that owns the token.
            app.MapPost("/api/send", async (HttpRequest req) =>
            {
                var f = await req.ReadFormAsync();
                var acc = accounts.FirstOrDefault(a => a.Password == f["token"]);
                if (acc == null)
                    return Results.Json(new { status = false, message = "Invalid token" }, statusCode: 401);
                var num = acc.Numbers.FirstOrDefault(x => x.Number == f["phones"]);
                if (num == null || !num.Linked || num.Days <= 0)
                    return Results.Json(new { status = false, message = "The number is not linked" }, statusCode: 400);
                var file = f.Files["document_file"];
                string fileBase64 = "";
                if (file != null)
                {
                    using var ms = new MemoryStream();
                    await file.CopyToAsync(ms);
                    fileBase64 = Convert.ToBase64String(ms.ToArray());
                }
                Record("whatsapp", new { phones = f["phones"].ToString(), account = f["account"].ToString(), doctype = f["doctype"].ToString(), recipient = f["recipient"].ToString(), message = f["message"].ToString(), fileName = file?.FileName ?? "", file = fileBase64 });
                return Results.Json(new { status = true, message = "Sent" });
            });

            app.MapPost("/api/Agent_Client_/accountState", async (HttpRequest req) =>
            {
                var q = await JsonSerializer.DeserializeAsync<JsonElement>(req.Body);
                string phones = q.GetProperty("phones").GetString(), token = q.GetProperty("token").GetString();
                var num = accounts.Where(a => a.Password == token).SelectMany(a => a.Numbers).FirstOrDefault(x => x.Number == phones);
                return Results.Json(new { found = num != null, linked = num != null && num.Linked, days = num?.Days ?? 0 });
            });

            app.MapGet("/api/sendsms", (string username, string pass, string massage, string number) =>
            {
                if (!accounts.Any(a => a.User == username && a.Password == pass))
                    return Results.Json(new { status = false, message = "Invalid user name or password" }, statusCode: 401);
                Record("sms", new { username, number, message = massage });
                return Results.Json(new { status = true, message = "Sent" });
            });
        }

        static void Record(string kind, object item)
        {
            string name = DateTime.UtcNow.ToString("yyyyMMddHHmmssfff") + "-" + Interlocked.Increment(ref seq).ToString("D6") + "-" + kind + ".json";
            File.WriteAllText(Path.Combine("outbox", name), JsonSerializer.Serialize(item));
        }
    }
}
