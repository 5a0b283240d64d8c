using System.Net.Http;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System.Windows.Forms;

namespace WindowsFormsApp4
{
    /// <summary>
    /// Keeps the constructor argument v exactly as passed in.
    /// </summary>
    class RestClient
    {
        private string v;

        public RestClient(string v)
        {
            this.v = v;
        }
    }
}
