using System.Drawing.Imaging;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace App_WhatsApp
{
    public class byArraImage
    { 

        /// <summary>
        /// Null input throws, and bytes that are not a recognised image format throw
        /// ArgumentException.
        /// </summary>
        public Image byteArrayToImage(byte[] byteArrayIn)
        {
            using (var ms = new MemoryStream(byteArrayIn))
            {
                return Image.FromStream(ms);
            }
        }
    }
}
