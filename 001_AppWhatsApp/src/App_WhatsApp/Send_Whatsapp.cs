/*
 * Sends WhatsApp messages and SMS through HTTP gateways, and queries a WhatsApp account's state.
 * Send_Whatsapp posts a multipart form built from its constructor values. It uploads a file when a
 * path is set and otherwise sends a text-only post, and it reports the outcome as a bool.
 * accountState posts the sender and token as JSON and returns its three results through out
 * parameters. Send_SMS puts every value into the query string of a GET request. Each call creates
 * and disposes its own HttpClient or request and blocks until the response arrives.
 */
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Security.Cryptography.X509Certificates;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace App_WhatsApp
{
    public class Send_Whatsapp
    {
        /// <summary>
        /// Password is sent as the form's token field, and State_Key plus Sender make up the phones
        /// value.
        /// </summary>
        private string Recipient, Message, User_Name, Password, State_Key, API, Sender;
        private string FilePath = "";

        public Send_Whatsapp(string API, string Sender, string Recipient, string Message,
            string User_Name, string Password, string State_Key = "", string FilePath = "")
        {
            this.Recipient = Recipient;
            this.Message = Message;
            this.FilePath = FilePath;

            this.User_Name = User_Name;
            this.Password = Password;
            this.State_Key = State_Key;
            this.API = API;
            this.Sender = Sender;
        }

        /// <summary>
        /// Returns true only for a success status code, and false for any other status. Every
        /// exception also yields false, such as a bad API URI, a missing file, a number with no '+'
        /// or a failed request.
        /// </summary>
        public bool _Send()
        {
            try
            {
                string Mobile_Number = State_Key + Sender;
                // The phones value is the text after the first '+'. For example, State_Key "+44"
                // and Sender "7700900123" give "+447700900123", then "447700900123". If neither
                // value contains '+', index 1 is out of range and the catch returns false.
                string No_State_Mobile_Number = Mobile_Number.Split(new char[] { '+' })[1];

                var fileName = FilePath;
                if(fileName != "")
                { 
                    Uri theUri = new Uri(API);

                    using (var fileStream = File.OpenRead(fileName))
                    using (var streamContent = new StreamContent(fileStream))

                    using (var handler = new HttpClientHandler { UseDefaultCredentials = true })

                    using (var httpClient = new HttpClient(handler, true))
                    using (var httpRequestMessage = new HttpRequestMessage(HttpMethod.Post, theUri))
                    using (var multipartFormDataContent = new MultipartFormDataContent())
                    {

                        var filetype = "";
                        // The extensions .txt, .doc, .pdf, .docx, .xls and .xlsx are compared in
                        // lowercase and sent as "document". Every other extension, including none,
                        // is sent as "media". The two tests are exact complements, so filetype is
                        // never left empty.
                        if (System.IO.Path.GetExtension(fileName).ToLower() != ".txt" && System.IO.Path.GetExtension(fileName).ToLower() != ".doc" && System.IO.Path.GetExtension(fileName).ToLower() != ".pdf" &&
                            System.IO.Path.GetExtension(fileName).ToLower() != ".docx" && System.IO.Path.GetExtension(fileName).ToLower() != ".xls" && System.IO.Path.GetExtension(fileName).ToLower() != ".xlsx")
                        {
                            filetype = "media";
                        }
                        else if (System.IO.Path.GetExtension(fileName).ToLower() == ".txt" || System.IO.Path.GetExtension(fileName).ToLower() == ".doc" || System.IO.Path.GetExtension(fileName).ToLower() == ".pdf" ||
                            System.IO.Path.GetExtension(fileName).ToLower() == ".docx" || System.IO.Path.GetExtension(fileName).ToLower() == ".xls" || System.IO.Path.GetExtension(fileName).ToLower() == ".xlsx")
                        {

                            filetype = "document";
                        }

                        multipartFormDataContent.Add(new StringContent(No_State_Mobile_Number), "phones");
                        multipartFormDataContent.Add(new StringContent("0"), "account");
                        multipartFormDataContent.Add(new StringContent(filetype), "doctype");
                        // A recipient longer than nine characters is taken as already carrying its
                        // country code; only a leading '+' is added when it is absent.
                        if (Recipient.Length > 9)
                            multipartFormDataContent.Add(new StringContent((Recipient.Contains("+") ? Recipient : "+" + Recipient)), "recipient");
                        else
                        {
                            // A shorter number gets the trimmed State_Key put in front, so "+44"
                            // and "123456789" give "+44123456789". This overwrites the field, so a
                            // second _Send on the same instance sees the longer value and takes
                            // the branch above.
                            Recipient = State_Key.Trim() + Recipient.Trim();
                            multipartFormDataContent.Add(new StringContent((Recipient.Contains("+") ? Recipient : "+" + Recipient)), "recipient");
                        }
                        multipartFormDataContent.Add(new StringContent(Message), "message");
                        multipartFormDataContent.Add(new StringContent(Password), "token");
                        // The part's file name is only the extension, such as ".pdf", not the full
                        // path.
                        multipartFormDataContent.Add(streamContent, "document_file", System.IO.Path.GetExtension(fileName));
                        httpRequestMessage.Content = multipartFormDataContent;
                        // 180,000,000 ms is 50 hours, so the client waits up to that long for a
                        // large upload.
                        httpClient.Timeout = TimeSpan.FromMilliseconds(180000000);
                        ServicePointManager.Expect100Continue = true;
                        // These are static ServicePointManager settings, so they are shared across
                        // the process rather than scoped to this request.
                        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12;

                        httpClient.DefaultRequestHeaders.Clear();
                        // .Result blocks the calling thread until the response arrives. A failed
                        // send surfaces as an AggregateException, which the outer catch turns into
                        // false.
                        var response = httpClient.SendAsync(httpRequestMessage).Result;
                        if (response.IsSuccessStatusCode)
                        {
                            return true;
                        }

                        return false;
                    }
                }
                else
                {
                    Uri theUri = new Uri(API);
                    using (var handler = new HttpClientHandler { UseDefaultCredentials = true })
                    using (var httpClient = new HttpClient(handler, true))
                    using (var httpRequestMessage = new HttpRequestMessage(HttpMethod.Post, theUri))
                    using (var multipartFormDataContent = new MultipartFormDataContent())
                    {
                        multipartFormDataContent.Add(new StringContent(No_State_Mobile_Number), "phones");
                        multipartFormDataContent.Add(new StringContent("0"), "account");

                        // Without a file, the post carries doctype "text" and no document_file
                        // part. No timeout is set, so HttpClient's default of 100 seconds applies.
                        multipartFormDataContent.Add(new StringContent("text"), "doctype");
                        if (Recipient.Length > 9)
                            multipartFormDataContent.Add(new StringContent((Recipient.Contains("+") ? Recipient : "+" + Recipient)), "recipient");
                        else
                        {
                            // This follows the same country-code rule as the file branch and
                            // overwrites the field the same way.
                            Recipient = State_Key.Trim() + Recipient.Trim();
                            multipartFormDataContent.Add(new StringContent((Recipient.Contains("+") ? Recipient : "+" + Recipient)), "recipient");
                        }
                        multipartFormDataContent.Add(new StringContent(Message), "message");
                        multipartFormDataContent.Add(new StringContent(Password), "token");
                        httpRequestMessage.Content = multipartFormDataContent;

                        ServicePointManager.Expect100Continue = true;
                        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12;
                        httpClient.DefaultRequestHeaders.Clear();
                        var response = httpClient.SendAsync(httpRequestMessage).Result;
                        if (response.IsSuccessStatusCode)
                        {
                            return true;
                        }

                        return false;
                    }
                }
            }
            catch (Exception)
            {
                return false;
            }
        }


    }

    public class accountState
    {
        private string Sender, Password;
        public accountState(string Sender, string Password)
        {
            this.Password = Password;
            this.Sender = Sender;
        }

        /// <summary>
        /// Unlike _Send, this method catches nothing, so network errors, a non-success status and
        /// missing or mistyped JSON keys all reach the caller. GetResponse raises a non-success
        /// status as a WebException. The return value is always an empty string, and the results
        /// come back only through found, linked and days.
        /// </summary>
        public string _accountState(out bool found, out bool linked, out int days)
        {
            var httpWebRequest = (HttpWebRequest)WebRequest.Create("https://api.gateway.example/api/Agent_Client_/accountState");
            httpWebRequest.ContentType = "application/json";
            httpWebRequest.Method = "POST";
            // Disposing the writer closes the request stream, which has to happen before
            // GetResponse sends the request.
            using (var streamWriter = new StreamWriter(httpWebRequest.GetRequestStream()))
            {
                // A null sender or token is sent as an empty string rather than JSON null.
                string json = JsonConvert.SerializeObject(new { phones = Sender ?? "", token = Password ?? "" });

                streamWriter.Write(json);
            }

            var httpResponse = httpWebRequest.GetResponse();
            using (var streamReader = new StreamReader(httpResponse.GetResponseStream()))
            {
                var result = JsonConvert.DeserializeObject(streamReader.ReadToEnd());
                found = (bool)((JObject)result)["found"];
                linked = (bool)((JObject)result)["linked"];
                days = (int)((JObject)result)["days"];
            }
            return "";
        }
    }

    public class Send_SMS
    {
        private string Recipient, Message, User_Name, Password ;
        public Send_SMS(string User_Name, string Password, string Message, string Recipient)
        {
            this.Recipient = Recipient;
            this.Message = Message; 
            this.User_Name = User_Name;
            this.Password = Password;

        }

        /// <summary>
        /// Every value, the password included, is escaped into the query string of a GET, and the
        /// message parameter is spelled massage. Nothing is caught, so failures escape as
        /// exceptions from .Result, while a non-success status returns false.
        /// </summary>
        public bool _Send_SMS()
        {
            Uri theUri = new Uri("https://sms.gateway.example/api/sendsms?username="+ Uri.EscapeDataString(User_Name ?? "") + "&pass="+ Uri.EscapeDataString(Password ?? "") + "&massage="+ Uri.EscapeDataString(Message ?? "")+"&number="+Uri.EscapeDataString(Recipient ?? ""));
            using (var handler = new HttpClientHandler { UseDefaultCredentials = true })
            using (var httpClient = new HttpClient(handler, true))
            using (var httpRequestMessage = new HttpRequestMessage(HttpMethod.Get, theUri))
            using (var multipartFormDataContent = new MultipartFormDataContent())
            {

                httpClient.DefaultRequestHeaders.Clear();
                var response = httpClient.SendAsync(httpRequestMessage).Result;
                if (response.IsSuccessStatusCode)
                {
                    return true;
                }

                return false;
            }
        }
    }

}
