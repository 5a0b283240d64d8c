/*
 * Drives the app's link dialog, WhatsApp and SMS senders, account-state lookup and byte-to-image
 * helper against the gateway at Api. It then checks the gateway's side by parsing the JSON records
 * found under its outbox folder. Outbox locates that folder by walking up from the working
 * directory. Sent picks the single whatsapp record with a given message, so each sending test puts
 * a fresh Guid into its text. OpenDialog shows the settings form in-process and pumps messages
 * once, so its timer can act on message boxes.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Text;
using System.Threading.Tasks;
using System.Windows.Forms;
using App_WhatsApp;
using Newtonsoft.Json.Linq;
using Xunit;
using ZXing;

namespace AppWhatsApp.Tests
{
    /// <summary>
    /// 001's classes against the messaging-gateway stand-in (stubs/Gateways, started by .ci/run), with the
    /// account C01 / demo of its accounts.json. What the stand-in received is read from its outbox.
    /// </summary>
    public class GatewayTests
    {
        const string Api = "https://api.gateway.example/api";
        const string Token = "tok-demo-2026";

        /// <summary>
        /// Records are matched by file-name suffix, e.g. "*-link.json" for Outbox("link"), and
        /// returned ordered by file name.
        /// </summary>
        static JObject[] Outbox(string kind)
        {
            var dir = new DirectoryInfo(Environment.CurrentDirectory);
            while (!Directory.Exists(Path.Combine(dir.FullName, "stubs/Gateways/bin/Debug/net10.0/outbox")))
                dir = dir.Parent;
            return Directory.GetFiles(Path.Combine(dir.FullName, "stubs/Gateways/bin/Debug/net10.0/outbox"), "*-" + kind + ".json")
                .OrderBy(f => f).Select(f => JObject.Parse(File.ReadAllText(f))).ToArray();
        }

        /// <summary>
        /// Single throws when no record, or more than one, carries the text, so a reused text fails
        /// the test instead of matching an older record.
        /// </summary>
        static JObject Sent(string message) => Outbox("whatsapp").Single(m => (string)m["message"] == message);

        /// Opens the link dialog; any message box it shows is closed and its text returned.
        static string OpenDialog(string password, out Image qr, string api = Api)
        {
            string shown = null;
            // A Windows Forms timer ticks on the UI thread and only while messages are pumped,
            // here by Application.DoEvents below.
            var timer = new Timer { Interval = 100 };
            timer.Tick += (s, e) =>
            {
                foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
                    if (f.GetType().Name == "MessageBoxForm")
                    {
                        // Every private string field of the box is read by reflection and joined
                        // with "|". Callers therefore test the result with Contains rather than an
                        // exact text.
                        shown = string.Join("|", f.GetType().GetFields(BindingFlags.Instance | BindingFlags.NonPublic)
                            .Where(x => x.FieldType == typeof(string)).Select(x => x.GetValue(f)));
                        f.Close();
                    }
            };
            timer.Start();
            using (var form = new FrmWhatsApp_Settings(api, "C01", "demo", password, "555000111", "+966"))
            {
                form.Show();
                Application.DoEvents();
                // The image is taken before the using block disposes the form. A null image means
                // the dialog drew no code.
                qr = ((PictureBox)form.Controls.Find("PicQR", true)[0]).Image;
            }
            timer.Stop();
            return shown;
        }

        [Fact]
        public void Link_dialog_shows_the_linking_code_the_gateway_issued()
        {
            // Null means the timer met no message box while the dialog opened.
            Assert.Null(OpenDialog(Token, out Image qr));
            var decoded = new BarcodeReader().Decode((Bitmap)qr);
            Assert.Equal((string)Outbox("link").Last()["code"], decoded.Text);
            // The code must end with the country key without its plus, followed by the sender: 966
            // then 555000111.
            Assert.EndsWith(",966555000111", decoded.Text);
        }

        [Fact]
        public void Link_dialog_shows_the_gateway_message_for_an_unknown_account()
        {
            Assert.Contains("Unknown account", OpenDialog("wrong", out Image qr));
            Assert.Null(qr);
        }

        [Fact]
        public void Link_dialog_draws_a_code_sent_as_text_with_no_message_box()
        {
            // A gateway on this machine answers the code as text (qcode 1, no qr field); the dialog then
            // fetches the code's image from the chart service, here reached through that server as proxy.
            var gw = new HttpListener();
            gw.Prefixes.Add("http://+:8391/");
            gw.Start();
            Task.Run(() =>
            {
                // Exactly two requests are served. The gateway call gets the text code, and the
                // chart request gets a 2x2 PNG. A third request would get no answer.
                for (int i = 0; i < 2; i++)
                {
                    var c = gw.GetContext();
                    var body = new MemoryStream();
                    if (c.Request.RawUrl.Contains("/chart?"))
                        new Bitmap(2, 2).Save(body, System.Drawing.Imaging.ImageFormat.Png);
                    else
                        new StreamWriter(body) { AutoFlush = true }.Write("{\"status\":true,\"message\":\"Scan\",\"qcode\":\"1\",\"data\":\"AB12,966555000111\"}");
                    c.Response.OutputStream.Write(body.ToArray(), 0, (int)body.Length);
                    c.Response.Close();
                }
            });
            Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:8391");
            try
            {
                Assert.Null(OpenDialog(Token, out Image qr, "http://127.0.0.1:8391/api"));
                // A 2x2 image can only be the PNG this listener served, so the code reached the
                // dialog through the chart route.
                Assert.Equal(new Size(2, 2), qr.Size);
            }
            finally
            {
                // Cleared in finally so later tests in the same process do not send requests
                // through this closed listener.
                Environment.SetEnvironmentVariable("http_proxy", null);
                gw.Close();
            }
        }

        [Fact]
        public void Text_message_reaches_the_gateway_and_a_short_recipient_gets_the_country_key()
        {
            string text = "text " + Guid.NewGuid();
            // The short recipient 5551234 gets the key: +966 + 5551234 gives +9665551234. phones
            // holds the sender with the key's digits, 966555000111, and a text message carries an
            // empty file.
            Assert.True(new Send_Whatsapp(Api + "/send", "555000111", "5551234", text, "demo", Token, "+966")._Send());
            var m = Sent(text);
            Assert.Equal("966555000111", (string)m["phones"]);
            Assert.Equal("text", (string)m["doctype"]);
            Assert.Equal("+9665551234", (string)m["recipient"]);
            Assert.Equal("", (string)m["file"]);
        }

        [Fact]
        public void Pdf_goes_as_a_document_and_png_as_media_with_their_bytes()
        {
            foreach (var kind in new[] { ".pdf:document", ".png:media" })
            {
                // GetTempFileName creates its own empty file. Appending the extension gives a
                // second path, which WriteAllBytes fills with 16 Guid bytes.
                string ext = kind.Split(':')[0], text = "file " + Guid.NewGuid(), path = Path.GetTempFileName() + ext;
                var bytes = Guid.NewGuid().ToByteArray();
                File.WriteAllBytes(path, bytes);
                Assert.True(new Send_Whatsapp(Api + "/send", "555000111", "966500000001", text, "demo", Token, "+966", path)._Send());
                var m = Sent(text);
                Assert.Equal(kind.Split(':')[1], (string)m["doctype"]);
                Assert.Equal("+966500000001", (string)m["recipient"]);
                // fileName is expected to be only the extension, e.g. ".pdf", not the temp file's
                // name.
                Assert.Equal(ext, (string)m["fileName"]);
                Assert.Equal(Convert.ToBase64String(bytes), (string)m["file"]);
            }
        }

        [Fact]
        public void Send_with_a_bad_token_returns_false()
        {
            Assert.False(new Send_Whatsapp(Api + "/send", "555000111", "5551234", "x", "demo", "bad-token", "+966")._Send());
        }

        [Fact]
        public void Account_state_of_a_linked_and_of_an_unknown_number()
        {
            new accountState("966555000111", Token)._accountState(out bool found, out bool linked, out int days);
            Assert.True(found && linked);
            // A linked account reports 30 days. An unknown number reports not found, not linked
            // and 0 days.
            Assert.Equal(30, days);
            new accountState("966599999999", Token)._accountState(out found, out linked, out days);
            Assert.False(found || linked);
            Assert.Equal(0, days);
        }

        [Fact]
        public void Sms_reaches_the_gateway()
        {
            // The & must arrive intact, since the record is found by exact match on the whole
            // text.
            string text = "sms & " + Guid.NewGuid();
            Assert.True(new Send_SMS("demo", Token, text, "966500000002")._Send_SMS());
            var m = Outbox("sms").Single(x => (string)x["message"] == text);
            Assert.Equal("966500000002", (string)m["number"]);
        }

        [Fact]
        public void ByteArrayToImage_reads_png_bytes_and_refuses_other_bytes()
        {
            using (var ms = new MemoryStream())
            {
                new Bitmap(3, 2).Save(ms, System.Drawing.Imaging.ImageFormat.Png);
                Assert.Equal(new Size(3, 2), new byArraImage().byteArrayToImage(ms.ToArray()).Size);
            }
            // Three bytes that form no image end in ArgumentException.
            Assert.Throws<ArgumentException>(() => new byArraImage().byteArrayToImage(new byte[] { 1, 2, 3 }));
        }
    }
}
