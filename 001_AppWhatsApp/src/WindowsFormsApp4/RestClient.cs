/*
 * Keeps the single string passed to its constructor in a private field.
 */
using System.Net.Http;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System.Windows.Forms;

namespace WindowsFormsApp4
{
    class RestClient
    {
        private string v;

        public RestClient(string v)
        {
            this.v = v;
        }
    }
}
