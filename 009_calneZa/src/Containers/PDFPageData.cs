/*
 * Records the size of each PDF page in the order pages are added, along with where each page
 * starts and stops vertically on one stacked strip of all pages.
 */
using System.Collections.Generic;
using System.Linq;

namespace calneZa.Containers
{
    public class PDFPageData
    {
        private List<PageDimension> pageSize = new List<PageDimension>();

        public List<PageDimension> PageSize
        {
            get { return pageSize; }
            private set { pageSize = value; }
        }

        public void AddPageDimension(double pageHeight, double pageWidth, int CurrentPageNUmber)
        {
            PageSize.Add(new PageDimension()
            {
                HeightThis = pageHeight,
                HeightStop = PageSize.Sum(x => x.HeightThis),
                PageNum = CurrentPageNUmber,
                Width = pageWidth,
            });
        }
    }

    public class PageDimension
    {
        private double _heightStop;

        public int PageNum { get; set; }

        public double HeightThis { get; set; }
        public double HeightStart { get; set; }
        public double Width { get; set; }

        /// <summary>
        /// The assigned value becomes HeightStart, and HeightStop reads back start plus HeightThis.
        /// Changing HeightThis afterwards does not update the stored stop.
        /// </summary>
        public double HeightStop
        {
            get { return _heightStop; }
            set
            {
                HeightStart = value;
                _heightStop = HeightStart + HeightThis;
            }
        }
    }
}
