// Part of the Office stand-in: the PDF file that Office's "export as fixed format" writes. A plain writer of pages
// holding lines of text (Helvetica, Latin-1; other characters as '?') and pictures; positions in points from the
// page's top left. Internal, for any exporter of this stand-in: PdfWriter.Write(path, pages).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.IO.Compression;
using System.Text;

namespace Microsoft.Office
{
    internal sealed class PdfText
    {
        public PdfText(float left, float top, float size, string text) { Left = left; Top = top; Size = size; Text = text; }
        public float Left { get; }
        public float Top { get; }
        public float Size { get; }
        public string Text { get; }
    }

    internal sealed class PdfImage
    {
        public PdfImage(float left, float top, float width, float height, Image image) { Left = left; Top = top; Width = width; Height = height; Image = image; }
        public float Left { get; }
        public float Top { get; }
        public float Width { get; }
        public float Height { get; }
        public Image Image { get; }
    }

    internal sealed class PdfPage
    {
        public PdfPage(float width, float height) { Width = width; Height = height; }
        public float Width { get; }
        public float Height { get; }
        public List<PdfText> Texts { get; } = new List<PdfText>();
        public List<PdfImage> Images { get; } = new List<PdfImage>();
    }

    internal static class PdfWriter
    {
        public static void Write(string path, IList<PdfPage> pages)
        {
            var objects = new List<byte[]>();   // object n is objects[n - 1]
            Func<byte[], int> add = b => { objects.Add(b); return objects.Count; };
            Func<string, byte[]> latin = s => Encoding.GetEncoding(28591).GetBytes(s);
            int catalog = add(null);
            int pagesObj = add(null);
            int font = add(latin("<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>"));
            var kids = new StringBuilder();
            foreach (PdfPage page in pages)
            {
                var content = new StringBuilder();
                var xobjects = new StringBuilder();
                foreach (PdfImage image in page.Images)
                {
                    int img = add(ImageObject(image.Image));
                    string name = "/Im" + img;
                    xobjects.Append(name).Append(' ').Append(img).Append(" 0 R ");
                    content.AppendFormat(CultureInfo.InvariantCulture, "q {0:0.##} 0 0 {1:0.##} {2:0.##} {3:0.##} cm {4} Do Q\n",
                        image.Width, image.Height, image.Left, page.Height - image.Top - image.Height, name);
                }
                foreach (PdfText text in page.Texts)
                    content.AppendFormat(CultureInfo.InvariantCulture, "BT /F1 {0:0.##} Tf {1:0.##} {2:0.##} Td ({3}) Tj ET\n",
                        text.Size, text.Left, page.Height - text.Top - text.Size, Escape(text.Text));
                byte[] data = latin(content.ToString());
                int stream = add(Concat(latin("<< /Length " + data.Length + " >>\nstream\n"), data, latin("\nendstream")));
                int pageObj = add(latin(string.Format(CultureInfo.InvariantCulture,
                    "<< /Type /Page /Parent {0} 0 R /MediaBox [0 0 {1:0.##} {2:0.##}] /Resources << /Font << /F1 {3} 0 R >> /XObject << {4}>> >> /Contents {5} 0 R >>",
                    pagesObj, page.Width, page.Height, font, xobjects, stream)));
                kids.Append(pageObj).Append(" 0 R ");
            }
            objects[catalog - 1] = latin("<< /Type /Catalog /Pages " + pagesObj + " 0 R >>");
            objects[pagesObj - 1] = latin("<< /Type /Pages /Kids [" + kids + "] /Count " + pages.Count + " >>");

            using (var file = new MemoryStream())
            {
                byte[] head = latin("%PDF-1.4\n");
                file.Write(head, 0, head.Length);
                var offsets = new long[objects.Count];
                for (int i = 0; i < objects.Count; i++)
                {
                    offsets[i] = file.Position;
                    byte[] obj = Concat(latin((i + 1) + " 0 obj\n"), objects[i], latin("\nendobj\n"));
                    file.Write(obj, 0, obj.Length);
                }
                long xref = file.Position;
                var tail = new StringBuilder("xref\n0 " + (objects.Count + 1) + "\n0000000000 65535 f \n");
                foreach (long offset in offsets)
                    tail.Append(offset.ToString("0000000000")).Append(" 00000 n \n");
                tail.Append("trailer\n<< /Size " + (objects.Count + 1) + " /Root " + catalog + " 0 R >>\nstartxref\n" + xref + "\n%%EOF\n");
                byte[] t = latin(tail.ToString());
                file.Write(t, 0, t.Length);
                File.WriteAllBytes(path, file.ToArray());
            }
        }

        private static string Escape(string s)
        {
            var sb = new StringBuilder();
            foreach (char c in s)
            {
                if (c == '\\' || c == '(' || c == ')')
                    sb.Append('\\').Append(c);
                else
                    sb.Append(c < 32 || c > 255 ? '?' : c);
            }
            return sb.ToString();
        }

        /// <summary>The picture as an RGB image, deflated (zlib) and drawn on white.</summary>
        private static byte[] ImageObject(Image image)
        {
            int w = image.Width, h = image.Height;
            var rgb = new byte[w * h * 3];
            using (var bmp = new Bitmap(w, h, PixelFormat.Format24bppRgb))
            {
                using (var g = Graphics.FromImage(bmp))
                {
                    g.Clear(Color.White);
                    g.DrawImage(image, 0, 0, w, h);
                }
                for (int y = 0; y < h; y++)
                    for (int x = 0; x < w; x++)
                    {
                        Color c = bmp.GetPixel(x, y);
                        int i = (y * w + x) * 3;
                        rgb[i] = c.R; rgb[i + 1] = c.G; rgb[i + 2] = c.B;
                    }
            }
            byte[] packed = Zlib(rgb);
            return Concat(Encoding.ASCII.GetBytes(string.Format(
                "<< /Type /XObject /Subtype /Image /Width {0} /Height {1} /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /FlateDecode /Length {2} >>\nstream\n",
                w, h, packed.Length)), packed, Encoding.ASCII.GetBytes("\nendstream"));
        }

        private static byte[] Zlib(byte[] data)
        {
            using (var ms = new MemoryStream())
            {
                ms.WriteByte(0x78);
                ms.WriteByte(0x9C);
                using (var deflate = new DeflateStream(ms, CompressionMode.Compress, true))
                    deflate.Write(data, 0, data.Length);
                uint a = 1, b = 0;
                foreach (byte d in data)
                {
                    a = (a + d) % 65521;
                    b = (b + a) % 65521;
                }
                uint adler = (b << 16) | a;
                ms.WriteByte((byte)(adler >> 24));
                ms.WriteByte((byte)(adler >> 16));
                ms.WriteByte((byte)(adler >> 8));
                ms.WriteByte((byte)adler);
                return ms.ToArray();
            }
        }

        private static byte[] Concat(params byte[][] parts)
        {
            var ms = new MemoryStream();
            foreach (byte[] p in parts)
                ms.Write(p, 0, p.Length);
            return ms.ToArray();
        }
    }
}
