// Stand-in for the Apitron PDF Rasterizer's Document and Page (Apitron.PDF.Rasterizer): pages are
// read and rendered by PDFium through the Docnet.Core package, onto a white page.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.InteropServices;
using Apitron.PDF.Rasterizer.Configuration;
using Apitron.PDF.Rasterizer.ErrorHandling;
using Docnet.Core;
using Docnet.Core.Models;

namespace Apitron.PDF.Rasterizer
{
    public class Document : IDisposable
    {
        private readonly byte[] bytes;

        public EngineSettings Settings { get; }

        /// <summary>The pages, each with its size in points (1/72 inch).</summary>
        public IList<Page> Pages { get; }

        public Document(Stream stream, EngineSettings settings)
        {
            Settings = settings;
            using (var copy = new MemoryStream())
            {
                stream.CopyTo(copy);
                bytes = copy.ToArray();
            }
            var pages = new List<Page>();
            try
            {
                using (var reader = DocLib.Instance.GetDocReader(bytes, new PageDimensions(1.0)))
                {
                    for (int i = 0; i < reader.GetPageCount(); i++)
                        using (var page = reader.GetPageReader(i))
                            pages.Add(new Page(this, i, page.GetPageWidth(), page.GetPageHeight()));
                }
            }
            catch (Exception ex)
            {
                throw new PdfReadException("The stream holds no readable PDF document.", ex);
            }
            Pages = pages.AsReadOnly();
        }

        internal Bitmap Render(int index, double scale, int width, int height)
        {
            using (var reader = DocLib.Instance.GetDocReader(bytes, new PageDimensions(scale)))
            using (var page = reader.GetPageReader(index))
            {
                int w = page.GetPageWidth(), h = page.GetPageHeight();
                byte[] bgra = page.GetImage();
                using (var rendered = new Bitmap(w, h, PixelFormat.Format32bppArgb))
                {
                    var data = rendered.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb);
                    for (int y = 0; y < h; y++)
                        Marshal.Copy(bgra, y * w * 4, data.Scan0 + y * data.Stride, w * 4);
                    rendered.UnlockBits(data);

                    var result = new Bitmap(width, height, PixelFormat.Format32bppArgb);
                    using (var g = Graphics.FromImage(result))
                    {
                        g.Clear(Color.White);
                        g.DrawImage(rendered, 0, 0, width, height);
                    }
                    return result;
                }
            }
        }

        public void Dispose()
        {
        }
    }

    public class Page
    {
        private readonly Document document;
        private readonly int index;

        internal Page(Document document, int index, double width, double height)
        {
            this.document = document;
            this.index = index;
            Width = width;
            Height = height;
        }

        public double Width { get; }
        public double Height { get; }

        /// <summary>Renders the page scaled to width x height pixels.</summary>
        public Bitmap Render(int width, int height, RenderingSettings settings)
        {
            return document.Render(index, width / Width, width, height);
        }
    }
}
