/*
 * Records page heights and widths in the order they are added, and tags each page with the total
 * height of the pages before it.
 */
using System.Collections.Generic;
using System.Linq;

namespace Canon.Helper_Classes
{
    public class PDFPageData
    {
        private List<PageDimension> pageSize = new List<PageDimension>();
        public List<PageDimension> PageSize
        {
            get
            {
                return this.pageSize;
            }
            private set
            {
                this.pageSize = value;
            }
        }

        public void AddPageDimension(double pageHeight, double pageWidth, int CurrentPageNUmber)
        {
            // The sum runs before Add, so it covers only earlier pages: heights 800 then 600 give
            // HeightStop 0 and then 800.
            this.PageSize.Add(new PageDimension() { HeightThis = pageHeight,
                HeightStop = this.PageSize.Sum(x => x.HeightThis),
                PageNum = CurrentPageNUmber, Width = pageWidth});
        }
    }
}
