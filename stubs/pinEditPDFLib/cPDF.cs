// Stand-in for the pinEditPDFLib COM component that the desktop editor creates by ProgId: Process writes Html's text
// as a PDF at OutputPath + FileName, with the document information, header and footer. A plain renderer: the
// markup's layout, images, forms and passwords are not rendered.
using System.IO;
using System.Linq;
using System.Net;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;
using UglyToad.PdfPig.Content;
using UglyToad.PdfPig.Core;
using UglyToad.PdfPig.Fonts.Standard14Fonts;
using UglyToad.PdfPig.Writer;

namespace pinEditPDFLib
{
	[ProgId("pinEditPDFLib.cPDF")]
	public class cPDF
	{
		public string Html { get; set; }
		public string LicenseKey { get; set; }
		public string LicenseKeyEditor { get; set; }
		public string OutputPath { get; set; }
		public string FileName { get; set; }
		public object PaperSize { get; set; }
		public object Orientation { get; set; }
		public object Resolution { get; set; }
		public object AddForms { get; set; }
		public object AddLinks { get; set; }
		public string Author { get; set; }
		public string Creator { get; set; }
		public string KeyWords { get; set; }
		public string Subject { get; set; }
		public string Title { get; set; }
		public string Footer { get; set; }
		public object FooterHeight { get; set; }
		public string Header { get; set; }
		public object HeaderHeight { get; set; }
		public object Unit { get; set; }
		public object MarginBottom { get; set; }
		public object MarginLeft { get; set; }
		public object MarginRight { get; set; }
		public object MarginTop { get; set; }
		public string OwnerPassword { get; set; }
		public string Password { get; set; }

		public void Process()
		{
			string text = Regex.Replace(Html ?? "", @"<(script|style|head)[\s\S]*?</\1>", "", RegexOptions.IgnoreCase);
			text = Regex.Replace(text, @"<br\s*/?>|</(p|div|li|tr|h\d|table|ul|ol)>", "\n", RegexOptions.IgnoreCase);
			text = WebUtility.HtmlDecode(Regex.Replace(text, "<[^>]*>", ""));
			var lines = text.Split('\n').SelectMany(l => Regex.Matches(l.Trim(), @".{1,90}(\s|$)|.{90}").Cast<Match>().Select(m => m.Value.TrimEnd()).DefaultIfEmpty("")).ToList();

			PdfDocumentBuilder builder = new PdfDocumentBuilder();
			builder.DocumentInformation.Title = Title;
			builder.DocumentInformation.Author = Author;
			builder.DocumentInformation.Subject = Subject;
			builder.DocumentInformation.Keywords = KeyWords;
			builder.DocumentInformation.Creator = Creator;
			var font = builder.AddStandard14Font(Standard14Font.Helvetica);
			bool portrait = System.Convert.ToString(Orientation).ToLower() != "landscape";
			PageSize size = System.Convert.ToString(PaperSize).ToLower() == "letter" ? PageSize.Letter : PageSize.A4;
			for (int i = 0; i < lines.Count || i == 0; i += 50)
			{
				PdfPageBuilder page = builder.AddPage(size, portrait);
				double top = page.PageSize.Height - 50;
				if (!string.IsNullOrEmpty(Header)) page.AddText(Header, 9, new PdfPoint(40, top + 20), font);
				if (!string.IsNullOrEmpty(Footer)) page.AddText(Footer, 9, new PdfPoint(40, 20), font);
				foreach (string line in lines.Skip(i).Take(50)) { page.AddText(line, 11, new PdfPoint(40, top), font); top -= 14; }
			}
			File.WriteAllBytes(Path.Combine((OutputPath ?? "").Replace('\\', Path.DirectorySeparatorChar), FileName), builder.Build());
		}
	}
}
