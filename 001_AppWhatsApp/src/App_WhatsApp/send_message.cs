/*
 * Model that mirrors, field for field, the multipart form that _Send posts, with uploaded files
 * typed as ASP.NET Core IFormFile.
 */
using Microsoft.AspNetCore.Http;
using System.Collections.Generic;
using System.Net.Http;

namespace App_WhatsApp
{
    public class send_message
    {
        public string phones { get; set; }
        public string token { get; set; }

        public int account { get; set; }
        public string recipient { get; set; }
        public string doctype { get; set; }
        
        public string message { get; set; }
        public System.Collections.Generic.IList<IFormFile> document_file { get; set; }
    }
}
