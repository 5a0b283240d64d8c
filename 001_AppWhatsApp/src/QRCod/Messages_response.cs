/*
 * Plain data holder for a response that carries a status flag, a message, data and QR values.
 */
namespace QRCod
{
    public class Messages_response
    {
        public bool status { get; set; }
        public string message { get; set; }

        public string data { get; set; }
        public string qr { get; set; }
        public string qcode { get; set; }
    }
}
