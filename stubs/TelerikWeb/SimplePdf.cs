// Part of the Telerik.Web.UI stand-in: writes the PDF exports of the grid and scheduler, a table of text rows in
// the standard Helvetica font over as many pages as needed.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Web.UI.WebControls;

namespace Telerik.Web.UI
{
    internal static class SimplePdf
    {
        static double Points(Unit u, double fallback)
        {
            if (u.IsEmpty || u.Value <= 0) return fallback;
            switch (u.Type) { case UnitType.Mm: return u.Value * 72 / 25.4; case UnitType.Cm: return u.Value * 72 / 2.54; case UnitType.Inch: return u.Value * 72; default: return u.Value; }
        }

        public static byte[] Table(List<string[]> rows, Unit pageWidth, Unit pageHeight)
        {
            double w = Points(pageWidth, 842), h = Points(pageHeight, 595), margin = 36, size = 8, lead = 11;
            int cols = Math.Max(1, rows.Count == 0 ? 1 : rows.Max(r => r.Length));
            double colWidth = (w - 2 * margin) / cols;
            int maxChars = Math.Max(3, (int)(colWidth / (size * 0.5)) - 1), perPage = Math.Max(1, (int)((h - 2 * margin) / lead) - 1);
            var pages = new List<string>();
            for (int start = 1; start < Math.Max(rows.Count, 2); start += perPage)
            {
                var sb = new StringBuilder("BT /F1 " + size + " Tf\n");
                var pageRows = new[] { rows.FirstOrDefault() ?? new string[0] }.Concat(rows.Skip(start).Take(perPage)).ToList();
                for (int r = 0; r < pageRows.Count; r++)
                    for (int c = 0; c < pageRows[r].Length; c++)
                    {
                        string text = pageRows[r][c] ?? "";
                        if (text.Length > maxChars) text = text.Substring(0, maxChars - 1) + "~";
                        sb.AppendFormat(CultureInfo.InvariantCulture, "1 0 0 1 {0:0.##} {1:0.##} Tm ({2}) Tj\n", margin + c * colWidth, h - margin - (r + 1) * lead, Escape(text));
                    }
                pages.Add(sb.Append("ET\n").ToString());
            }
            return Write(pages, w, h);
        }

        static string Escape(string s)
        {
            var sb = new StringBuilder();
            foreach (char ch in s) sb.Append(ch == '(' || ch == ')' || ch == '\\' ? "\\" + ch : ch < 32 || ch > 255 ? "?" : ch.ToString());
            return sb.ToString();
        }

        // Objects: 1 catalog, 2 pages, 3 font, then a page and its content stream for each page.
        static byte[] Write(List<string> contents, double w, double h)
        {
            var latin1 = Encoding.GetEncoding(28591);
            var objects = new List<string>
            {
                "<< /Type /Catalog /Pages 2 0 R >>",
                "<< /Type /Pages /Kids [" + string.Join(" ", contents.Select((c, i) => (4 + 2 * i) + " 0 R")) + "] /Count " + contents.Count + " >>",
                "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>",
            };
            for (int i = 0; i < contents.Count; i++)
            {
                objects.Add(string.Format(CultureInfo.InvariantCulture, "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 {0:0.##} {1:0.##}] /Resources << /Font << /F1 3 0 R >> >> /Contents {2} 0 R >>", w, h, 5 + 2 * i));
                objects.Add("<< /Length " + latin1.GetByteCount(contents[i]) + " >>\nstream\n" + contents[i] + "endstream");
            }
            var ms = new MemoryStream();
            var offsets = new List<long>();
            Action<string> put = s => { var b = latin1.GetBytes(s); ms.Write(b, 0, b.Length); };
            put("%PDF-1.4\n");
            for (int i = 0; i < objects.Count; i++) { offsets.Add(ms.Position); put((i + 1) + " 0 obj\n" + objects[i] + "\nendobj\n"); }
            long xref = ms.Position;
            put("xref\n0 " + (objects.Count + 1) + "\n0000000000 65535 f \n" + string.Concat(offsets.Select(o => o.ToString("D10") + " 00000 n \n")));
            put("trailer\n<< /Size " + (objects.Count + 1) + " /Root 1 0 R >>\nstartxref\n" + xref + "\n%%EOF\n");
            return ms.ToArray();
        }
    }
}
