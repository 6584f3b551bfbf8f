// Stand-in for Microsoft.Reporting.WinForms.LocalReport (ReportViewer's local report engine): it
// loads an .rdlc embedded in the calling program, takes only the parameters the layout declares,
// reads the page size from it, and renders one page image holding each parameter's value.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Xml.Linq;

namespace Microsoft.Reporting.WinForms
{
    public delegate Stream CreateStreamCallback(string name, string extension, Encoding encoding, string mimeType, bool willSeek);

    public class Warning
    {
        public string Message { get; set; }
    }

    public class ReportParameter
    {
        public ReportParameter(string name, string value) { Name = name; Value = value; }
        public string Name { get; private set; }
        /// <summary>
        /// Holds a single value; the real ReportParameter carries a Values collection, so a
        /// multi-value parameter cannot be passed through this stub.
        /// </summary>
        public string Value { get; private set; }
    }

    public class ReportPageSettings
    {
        public PaperSize PaperSize { get; internal set; }
    }

    public class LocalReport : IDisposable
    {
        private readonly Assembly mOwner = Assembly.GetCallingAssembly();
        private readonly Dictionary<string, string> mValues = new Dictionary<string, string>();
        private string mResource;
        private XDocument mLayout;

        /// <summary>The full name of the .rdlc resource in the program that made this report.</summary>
        public string ReportEmbeddedResource
        {
            get { return mResource; }
            set { mResource = value; mLayout = null; }
        }

        private XDocument Layout
        {
            get
            {
                if (mLayout == null)
                {
                    Stream s = mOwner.GetManifestResourceStream(mResource);
                    if (s == null) throw new InvalidOperationException("The report definition '" + mResource + "' has not been specified");
                    using (s) mLayout = XDocument.Load(s);
                }
                return mLayout;
            }
        }

        private IEnumerable<XElement> Named(string local)
        {
            return Layout.Descendants().Where(e => e.Name.LocalName == local);
        }

        public void SetParameters(ReportParameter parameter)
        {
            SetParameters(new[] { parameter });
        }

        /// <summary>Throws, as the engine does, for a parameter the layout does not declare.</summary>
        public void SetParameters(IEnumerable<ReportParameter> parameters)
        {
            var declared = new HashSet<string>(Named("ReportParameter").Select(e => (string)e.Attribute("Name")));
            foreach (var p in parameters)
            {
                if (!declared.Contains(p.Name))
                    throw new ArgumentException("An attempt was made to set a report parameter '" + p.Name + "' that is not defined in this report.");
                mValues[p.Name] = p.Value;
            }
        }

        /// <summary>The page size of the layout, in hundredths of an inch.</summary>
        public ReportPageSettings GetDefaultPageSettings()
        {
            int w = ToHundredthsInch(Named("PageWidth").Select(e => e.Value).FirstOrDefault() ?? "8.5in");
            int h = ToHundredthsInch(Named("PageHeight").Select(e => e.Value).FirstOrDefault() ?? "11in");
            return new ReportPageSettings { PaperSize = new PaperSize("Report", w, h) };
        }

        private static int ToHundredthsInch(string size)
        {
            size = size.Trim();
            string unit = new string(size.Where(char.IsLetter).ToArray());
            double v = double.Parse(size.Substring(0, size.Length - unit.Length), CultureInfo.InvariantCulture);
            double inch = unit == "cm" ? v / 2.54 : unit == "mm" ? v / 25.4 : unit == "pt" ? v / 72 : v;
            return (int)Math.Round(inch * 100);
        }

        /// <summary>Renders one page: the parameters' text values, one a line, as a PNG image.</summary>
        public void Render(string format, string deviceInfo, CreateStreamCallback createStream, out Warning[] warnings)
        {
            // format and deviceInfo are ignored and warnings is always empty; the real LocalReport
            // lays out the report definition in the requested format, such as PDF or Image, and
            // can return warnings.
            warnings = new Warning[0];
            PaperSize size = GetDefaultPageSettings().PaperSize;
            using (var bmp = new Bitmap(Math.Max(1, size.Width * 2), Math.Max(1, size.Height * 2)))
            using (var g = Graphics.FromImage(bmp))
            using (var font = new Font(FontFamily.GenericSansSerif, 8))
            {
                g.Clear(Color.White);
                float y = 4;
                foreach (var kv in mValues)
                {
                    if (kv.Key.EndsWith("Photo")) continue;
                    g.DrawString(kv.Value, font, Brushes.Black, 4, y);
                    y += font.GetHeight(g) + 2;
                }
                Stream s = createStream("Page1", "png", null, "image/png", true);
                bmp.Save(s, ImageFormat.Png);
            }
        }

        /// <summary>
        /// Releases nothing, whereas the real LocalReport frees its processing resources when
        /// disposed.
        /// </summary>
        public void Dispose() { }
    }
}
