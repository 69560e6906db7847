// Stand-in for PdfiumViewer (namespace PdfiumViewer) as part 015's BackcalculationParameters calls it: plain, a PDF
// renderer is not rebuilt. PdfDocument.Load reads the whole stream and checks that it is a PDF; the viewer shows a
// line saying a document is loaded and its size, and draws no pages.
using System;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace PdfiumViewer
{
    public interface IPdfDocument : IDisposable
    {
    }

    public class PdfDocument : IPdfDocument
    {
        private PdfDocument(byte[] content) { Content = content; }
        internal byte[] Content { get; private set; }

        public static PdfDocument Load(Stream stream)
        {
            var copy = new MemoryStream();
            stream.CopyTo(copy);
            byte[] content = copy.ToArray();
            if (content.Length < 5 || Encoding.ASCII.GetString(content, 0, 5) != "%PDF-") throw new InvalidDataException("The stream is not a PDF document.");
            return new PdfDocument(content);
        }

        public void Dispose() { Content = null; }
    }

    public class PdfViewer : UserControl
    {
        private readonly Label _label = new Label { Dock = DockStyle.Fill, TextAlign = System.Drawing.ContentAlignment.MiddleCenter };
        private IPdfDocument _document;

        public PdfViewer() { Controls.Add(_label); }

        public IPdfDocument Document
        {
            get { return _document; }
            set
            {
                _document = value;
                var pdf = value as PdfDocument;
                _label.Text = pdf == null ? "" : "PDF document (" + pdf.Content.Length + " bytes); pages are not shown here.";
            }
        }
    }
}
