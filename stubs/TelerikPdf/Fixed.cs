// Stand-in for Telerik.Windows.Documents.Fixed (RadFixedDocument, ImageSource, PdfFormatProvider): a document of pages
// holding images, exported as a real PDF by PDFsharp. Images are re-encoded as JPEG at the export's image quality.
// Called members only.
using System.Collections.Generic;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using PdfSharp.Drawing;
using PdfSharp.Pdf;
using Telerik.Windows.Documents.Fixed.Model;
using Telerik.Windows.Documents.Fixed.Model.Resources;

namespace Telerik.Windows.Documents.Fixed.Model.Resources
{
    public class ImageSource
    {
        // The stream is read at once: callers close it before the document is exported.
        public ImageSource(Stream stream) { var ms = new MemoryStream(); stream.CopyTo(ms); Data = ms.ToArray(); }
        internal byte[] Data { get; }
    }
}

namespace Telerik.Windows.Documents.Fixed.Model
{
    public class ContentElementCollection : List<ImageSource>
    {
        public void AddImage(ImageSource source) { Add(source); }
    }
    public class RadFixedPage { public ContentElementCollection Content { get; } = new ContentElementCollection(); }
    public class PageCollection : List<RadFixedPage>
    {
        public RadFixedPage AddPage() { var p = new RadFixedPage(); Add(p); return p; }
    }
    public class RadFixedDocument { public PageCollection Pages { get; } = new PageCollection(); }
}

namespace Telerik.Windows.Documents.Fixed.FormatProviders.Pdf.Export
{
    public enum ImageQuality { High, Medium, Low }
    public class PdfExportSettings { public ImageQuality ImageQuality { get; set; } = ImageQuality.High; }
}

namespace Telerik.Windows.Documents.Fixed.FormatProviders.Pdf
{
    using Export;

    public class PdfFormatProvider
    {
        public PdfExportSettings ExportSettings { get; set; } = new PdfExportSettings();

        // Each page is sized to its images, drawn one below the other.
        public void Export(RadFixedDocument document, Stream output)
        {
            var pdf = new PdfDocument();
            foreach (var page in document.Pages)
            {
                var images = page.Content.Select(i => XImage.FromStream(new MemoryStream(Jpeg(i.Data)))).ToList();
                var p = pdf.AddPage();
                if (images.Count > 0) { p.Width = XUnit.FromPoint(images.Max(i => i.PointWidth)); p.Height = XUnit.FromPoint(images.Sum(i => i.PointHeight)); }
                using (var g = XGraphics.FromPdfPage(p))
                {
                    double y = 0;
                    foreach (var i in images) { g.DrawImage(i, 0, y, i.PointWidth, i.PointHeight); y += i.PointHeight; }
                }
            }
            pdf.Save(output, false);
        }

        byte[] Jpeg(byte[] data)
        {
            long quality = ExportSettings.ImageQuality == ImageQuality.High ? 90 : ExportSettings.ImageQuality == ImageQuality.Medium ? 75 : 50;
            using (var image = System.Drawing.Image.FromStream(new MemoryStream(data)))
            {
                var codec = ImageCodecInfo.GetImageEncoders().First(c => c.FormatID == ImageFormat.Jpeg.Guid);
                var parameters = new EncoderParameters(1) { Param = { [0] = new EncoderParameter(Encoder.Quality, quality) } };
                var ms = new MemoryStream();
                image.Save(ms, codec, parameters);
                return ms.ToArray();
            }
        }
    }
}
