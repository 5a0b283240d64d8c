// Stand-in for DevExpress.XtraReports.UI: the report, its bands and controls as the report designer code sets them,
// and a plain renderer (not the report engine): each band's labels' text in their boxes and each barcode's Text as a
// Code128 barcode (drawn from ZXing.Net's encoder) onto one page of the report's size, saved as an image or previewed.
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Forms;
using DevExpress.Drawing;
using DevExpress.Drawing.Printing;
using DevExpress.Utils;
using DevExpress.XtraPrinting;
using DevExpress.XtraPrinting.BarCode;
using DevExpress.XtraPrinting.Drawing;
using ZXing.OneD;

namespace DevExpress.XtraReports.UI
{
    public enum ReportUnit { HundredthsOfAnInch, TenthsOfAMillimeter, Pixels }

    public enum HorizontalAnchorStyles { None, Left, Right, Both }

    public class StylePriority
    {
        public bool UseFont { get; set; } = true;
        public bool UseTextAlignment { get; set; } = true;
    }

    public class HierarchyPrintOptions
    {
        public float Indent { get; set; }
    }

    public class XRWatermark : Watermark
    {
        public string Id { get; set; }
    }

    // Positions, sizes and paddings are taken in the report's units; the page is drawn at one pixel per unit.
    public class XRControl
    {
        public string Name { get; set; }
        public float Dpi { get; set; } = 100f;
        public DXFont Font { get; set; }
        public PointFloat LocationFloat { get; set; }
        public SizeF SizeF { get; set; }
        public PaddingInfo Padding { get; set; }
        public string Text { get; set; } = "";
        public HorizontalAnchorStyles AnchorHorizontal { get; set; }
        public StylePriority StylePriority { get; } = new StylePriority();

        internal virtual void Draw(Graphics g, RectangleF box, Font font) { }
    }

    public class XRLabel : XRControl
    {
        public bool Multiline { get; set; }
        public TextAlignment TextAlignment { get; set; } = TextAlignment.TopLeft;

        internal override void Draw(Graphics g, RectangleF box, Font font)
        {
            using (var format = new StringFormat())
            {
                format.Alignment = (StringAlignment)((int)TextAlignment % 3);
                format.LineAlignment = (StringAlignment)((int)TextAlignment / 3);
                if (!Multiline) format.FormatFlags = StringFormatFlags.NoWrap;
                g.DrawString(Text, font, Brushes.Black, box, format);
            }
        }
    }

    public class XRBarCode : XRControl
    {
        public bool AutoModule { get; set; }
        public float Module { get; set; } = 2f;
        /// <summary>
        /// ShowText is never read, so the barcode is drawn without a text line under it; a
        /// DevExpress XRBarCode with ShowText true prints its text below the bars.
        /// </summary>
        public bool ShowText { get; set; } = true;
        /// <summary>
        /// The generator set here is ignored, and Draw always encodes Code128 whatever symbology is
        /// assigned.
        /// </summary>
        public Code128Generator Symbology { get; set; } = new Code128Generator();

        // AutoModule widens the bars to fill the box; otherwise each module is Module units wide.
        internal override void Draw(Graphics g, RectangleF box, Font font)
        {
            if (string.IsNullOrEmpty(Text)) return;
            bool[] modules = new Code128Writer().encode(Text);
            float module = AutoModule ? System.Math.Max(1, (int)(box.Width / modules.Length)) : Module;
            float x = (int)(box.X + (box.Width - modules.Length * module) / 2);
            for (int i = 0; i < modules.Length; i++)
                if (modules[i]) g.FillRectangle(Brushes.Black, x + i * module, box.Y, module, box.Height);
        }
    }

    public class Band
    {
        public string Name { get; set; }
        public float Dpi { get; set; } = 100f;
        public float HeightF { get; set; }
        public List<XRControl> Controls { get; } = new List<XRControl>();
    }

    public class TopMarginBand : Band { }

    public class BottomMarginBand : Band { }

    public class DetailBand : Band
    {
        public HierarchyPrintOptions HierarchyPrintOptions { get; } = new HierarchyPrintOptions();
    }

    public class XtraReport : Component, ISupportInitialize
    {
        public List<Band> Bands { get; } = new List<Band>();
        public float Dpi { get; set; } = 100f;
        public DXFont Font { get; set; } = new DXFont("Arial", 9.75f);
        public DXMargins Margins { get; set; } = new DXMargins(100, 100, 100, 100);
        public int PageHeight { get; set; } = 1100;
        public int PageWidth { get; set; } = 850;
        public DXPaperKind PaperKind { get; set; }
        public ReportUnit ReportUnit { get; set; }
        public float SnapGridSize { get; set; }
        public string Version { get; set; }
        public List<Watermark> Watermarks { get; } = new List<Watermark>();

        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }

        // The top margin band at the page top, the bottom margin band at the page bottom, the other bands between.
        Bitmap DrawPage()
        {
            var page = new Bitmap(PageWidth, PageHeight);
            page.SetResolution(Dpi, Dpi);
            using (var g = Graphics.FromImage(page))
            {
                g.Clear(Color.White);
                float y = Margins.Top;
                // Bands are laid out once, in list order, on a single page with no data source, so
                // a detail band prints once; the DevExpress engine repeats it per data row and
                // splits pages. Margins.Right and Watermarks are not used.
                foreach (Band band in Bands)
                {
                    float top = band is TopMarginBand ? 0 : band is BottomMarginBand ? PageHeight - Margins.Bottom : y;
                    if (!(band is TopMarginBand || band is BottomMarginBand)) y += band.HeightF;
                    foreach (XRControl c in band.Controls)
                    {
                        var box = new RectangleF(Margins.Left + c.LocationFloat.X + c.Padding.Left, top + c.LocationFloat.Y + c.Padding.Top,
                            c.SizeF.Width - c.Padding.Left - c.Padding.Right, c.SizeF.Height - c.Padding.Top - c.Padding.Bottom);
                        // StylePriority, each control's and band's Dpi and Padding.Dpi are never
                        // read here: a control's own Font always wins when set, and only the
                        // report's Dpi scales the font.
                        using (Font font = (c.Font ?? Font).ToFont(Dpi)) c.Draw(g, box, font);
                    }
                }
            }
            return page;
        }

        public void ExportToImage(string path)
        {
            using (Bitmap page = DrawPage()) page.Save(path, ImageFormat.Png);
        }

        public DialogResult ShowPreviewDialog()
        {
            using (Bitmap page = DrawPage())
            using (var form = new Form { Text = GetType().Name, ClientSize = page.Size, StartPosition = FormStartPosition.CenterScreen })
            {
                form.Controls.Add(new PictureBox { Dock = DockStyle.Fill, Image = page, SizeMode = PictureBoxSizeMode.CenterImage });
                return form.ShowDialog();
            }
        }
    }
}
