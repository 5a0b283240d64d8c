using System.Drawing.Imaging;
using System.Windows.Forms;

namespace App_WhatsApp
{
    public class functions
    {
         
        /// <summary>
        /// One process-wide static value that every reader and writer shares.
        /// </summary>
        public static string Mobile_Number;
    }
}
