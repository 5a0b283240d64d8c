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
            // The stream stays open: the image reads from it for as long as it lives.
            return Image.FromStream(new MemoryStream(byteArrayIn));
        }
    }
}
