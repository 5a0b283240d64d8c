/*
 * Holds one mobile number in a static field shared across the whole process.
 */
using System.Drawing.Imaging;
using System.Windows.Forms;

namespace App_WhatsApp
{
    public class functions
    {
         
        public static string Mobile_Number;
    }
}
