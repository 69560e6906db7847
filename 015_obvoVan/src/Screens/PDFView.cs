using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace obvoVan
{
    /// <summary>
    /// The documents PDFView shows; each is the resource of the same name in obvoVan.Properties.Resources.
    /// </summary>
    public enum PDFs
    {
        UserGuide
    }

    /// <summary>
    /// Shows one of the program's PDF documents. A document that is not in the resources leaves the
    /// viewer empty.
    /// </summary>
    public class PDFView : Form
    {
        internal readonly PdfiumViewer.PdfViewer pdfViewer = new PdfiumViewer.PdfViewer { Dock = DockStyle.Fill };
        private readonly MemoryStream _stream;

        public PDFView(PDFs pdf)
        {
            Text = pdf.ToString();
            ClientSize = new Size(800, 700);
            StartPosition = FormStartPosition.CenterParent;
            Controls.Add(pdfViewer);
            var content = Properties.Resources.ResourceManager.GetObject(pdf.ToString()) as byte[];
            if (content != null)
            {
                _stream = new MemoryStream(content);
                pdfViewer.Document = PdfiumViewer.PdfDocument.Load(_stream);
            }
        }

        protected override void OnClosed(EventArgs e)
        {
            base.OnClosed(e);
            _stream?.Dispose();
        }
    }
}
