/*
 * Fetches a WhatsApp-linking QR code from the configured API and shows it in the picture box. The
 * constructor stores the API link and account values, and both form load and the QR button call
 * QR(), which builds a GET URL from those values, parses the JSON reply and picks one of four ways
 * to get an image. Depending on the reply, the image is rendered through the Google Chart URL
 * built by GenerateQRCodeUrl, downloaded from a returned link, or decoded from an embedded Base64
 * data string. Any exception, and any reply that fits no branch, ends in a message box.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System;
using System.Drawing;
using System.IO;
using System.Net;
using System.Net.Http;
using System.Threading.Tasks;
using System.Windows.Forms;

namespace App_WhatsApp
{
    public partial class FrmWhatsApp_Settings : Form
    {
        /// <summary>
        /// Values are pixel side lengths; GenerateQRCodeUrl casts them to int for the chart's width
        /// and height.
        /// </summary>
        public enum QRCodeSize
        {
            Small = 120,
            Medium = 280,
            Large = 350
        }

        // Error correction levels for QR codes.
        public enum QRErrorCorrection
        {
            L,
            M,
            Q,
            H
        }

        /// <summary>
        /// Set by the constructor and joined, in the order API link, company code, user name,
        /// password, number, into the request path built by QR().
        /// </summary>
        public string _Company_Code = string.Empty;
        public string _User_Name = string.Empty;
        public string _Password = string.Empty;
        public string _Mobile_Number = string.Empty;
        public string _State_Key = string.Empty;
        public string _LINK_API = string.Empty;

        public FrmWhatsApp_Settings(string LINK_API,string Company_Code,string User_Name, string Password,string Mobile_Number,string State_Key
            )
        {
            InitializeComponent();
            _LINK_API = LINK_API;
            _Company_Code = Company_Code;
            _User_Name = User_Name; 
            _Password = Password;
            _Mobile_Number = Mobile_Number;
            _State_Key = State_Key;
        }

        public void QR()
        {
            try
            {

                // The joined state key and number must contain a '+': the text between the first
                // and second '+' becomes the number, so "+12" and "345" give "12345". Without a
                // '+', indexing [1] throws and the catch shows the error.
                string MobileNumber = (_State_Key + _Mobile_Number).Split('+')[1];

                var client = new HttpClient();
                ServicePointManager.Expect100Continue = true;
                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12;

                client.DefaultRequestHeaders.Clear();

                HttpRequestMessage httpRequestMessage = new HttpRequestMessage
                {
                    Method = HttpMethod.Get,
                    RequestUri = new Uri(_LINK_API+ "/Getbarcode/" + _Company_Code + "/" + _User_Name + "/" + _Password + "/" + MobileNumber + "/1"),
                };

                using (var response = client.SendAsync(httpRequestMessage).Result)
                {
                    QRCod.Messages_response messages_Response;

                    // Double quotes become single quotes and newlines become spaces before
                    // parsing, which Json.NET still reads as string delimiters and whitespace.
                    var respJson = response.Content.ReadAsStringAsync().Result.Replace("\"", "'").Replace("\n", " ");

                    messages_Response =JsonConvert.DeserializeObject<QRCod.Messages_response>(respJson);

                    // The body is parsed before the status is checked, so a failed parse reports
                    // its own error first; a non-success status then throws into the catch.
                    response.EnsureSuccessStatusCode();

                    // Branches are tested in order, so a qcode "2" reply whose data holds both
                    // "token" and "qr" takes the token branch.
                    if (messages_Response.status == true && messages_Response.data.Contains("qr") == false && messages_Response.qcode == "1")
                    {

                        QRCodeSize size = QRCodeSize.Medium;
                        QRErrorCorrection errorCorrection = QRErrorCorrection.H;


                        // With Medium and H the URL asks for a 280x280 chart at correction level
                        // H, encoding the reply's data text.
                        var imageUrl = GenerateQRCodeUrl(messages_Response.data, size, errorCorrection);

                        PicQR.Image = GetQRCodeImage(imageUrl).Result;
                    }

                    else if (messages_Response.status == true && messages_Response.data.Contains("token")  && messages_Response.qcode == "2")
                    {
                        // Here data is itself an image link that is downloaded directly; a
                        // non-success response yields null and clears the picture.
                        PicQR.Image = GetQRCodeImage2(messages_Response.data).Result;
 
                        int maxArea = 280;
                        int parentMaxSize = Math.Max(PicQR.Parent.ClientSize.Width, PicQR.Parent.ClientSize.Height);
                        if (parentMaxSize > 0)
                        {
                            // The box is scaled so the parent's longer side maps to 280: for a 296
                            // by 353 parent the factor is 280/353, giving about 284 wide (234 plus
                            // 50) and about 280 high.
                            float percentage = ((float)maxArea / parentMaxSize);
                            int minWidth = (int)(PicQR.Parent.ClientSize.Width * percentage) + 50;
                            int minHeight = (int)(PicQR.Parent.ClientSize.Height * percentage);
                            PicQR.Size = new Size(minWidth, minHeight);
                        }
                    }
                    else if (messages_Response.status == true && messages_Response.data.Contains("qr") == true && messages_Response.qcode == "1")
                    {
                        // In the "qr" cases data holds a nested JSON object, reparsed into the
                        // same type to read its qr field.
                        messages_Response = JsonConvert.DeserializeObject<QRCod.Messages_response>(messages_Response.data);


                        // The image is replaced only when qr is not the literal text "null";
                        // otherwise the previous picture stays.
                        if (messages_Response.qr.ToString() != "null")
                        {
                            PicQR.Image = SaveBase64Image(messages_Response.qr);
                        }
                    }

                    else if (messages_Response.status == true && messages_Response.data.Contains("qr") == true && messages_Response.qcode == "2")
                    {
                        messages_Response = JsonConvert.DeserializeObject<QRCod.Messages_response>(messages_Response.data);

                        if (messages_Response.qr.ToString() != "null")
                        {
                            PicQR.Image = SaveBase64Image(messages_Response.qr);
                        }
                    }

                    else
                    {
                        // Also reached when status is false, showing the server's message.
                        MessageBox.Show(messages_Response.message.ToString());
                    }
                }

            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);

            }
        }

        private void AdjustPictureBoxSize()
        {
            PicQR.Size = PicQR.Parent.ClientSize;
        }

        public Image SaveBase64Image(string base64String)
        {
            // Extract the Base64 data from the string
            int dataStartIndex = base64String.IndexOf("64,") + 3;
            // Everything after the first "64," is decoded, as in a "data:image/png;base64,"
            // prefix; if the marker is absent IndexOf returns -1 and decoding starts at index 2.
            string base64Data = base64String.Substring(dataStartIndex, base64String.Length - dataStartIndex);

            // Convert the Base64 string to a byte array
            byte[] imageData = Convert.FromBase64String(base64Data);

            // Create an Image object from the byte array; the stream stays open, as the image
            // reads from it for as long as it lives
            MemoryStream ms = new MemoryStream(imageData);
            return Image.FromStream(ms);
        }

        private string GenerateQRCodeUrl(string content, QRCodeSize size, QRErrorCorrection errorCorrection)
        {
            // The URL for the API request.
            string apiContent =
                 "http://chart.apis.google.com/chart?cht=qr&chs={0}x{0}&chld={1}&choe=UTF-8&chl={2}";

            // The content is URL-escaped so characters such as '&' or '=' cannot break the query
            // string.
            return string.Format(
                apiContent,
                
                (int)size,
                 errorCorrection.ToString(), Uri.EscapeDataString(content));
        }

        private async Task<Image> GetQRCodeImage2(string url)
        {
            // Unlike GetQRCodeImage, this client is not wrapped in a using block.
            HttpClient client = new HttpClient();
            ServicePointManager.Expect100Continue = true;
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12;

            client.DefaultRequestHeaders.Clear();

            HttpResponseMessage response =client.GetAsync(url).Result;
            if (response.IsSuccessStatusCode)
            {
                // The stream stays open: the image reads from it for as long as it lives.
                Stream stream = response.Content.ReadAsStreamAsync().Result;
                return Image.FromStream(stream);
            }
            else
            {
                return null;
            }
        }
        private async Task<Image> GetQRCodeImage(string url)
        {
            using (HttpClient client = new HttpClient())
            {
                HttpResponseMessage response = client.GetAsync(url).Result;

                if (response.IsSuccessStatusCode)
                {
                    // The stream stays open: the image reads from it for as long as it lives.
                    Stream stream = response.Content.ReadAsStreamAsync().Result;
                    return Image.FromStream(stream);
                }
                else
                {
                    return null;
                }
            }
        }



        private void ButQR_Click(object sender, EventArgs e)
        {
            QR();
        }

        private void FrmWhatsApp_Settings_Load(object sender, EventArgs e)
        {
            // Loading the form requests a code at once; the button repeats the request to refresh
            // it.
            QR();

        }

        private void butClose_Click(object sender, EventArgs e)
        {
            // The form has no border or control box, so this button is its visible way to close.
            Close();
        }

        private void groupBox1_Enter(object sender, EventArgs e)
        {

        }
    }
}
