namespace Canon.Helper_Classes
{
    /// <summary>
    /// Provides data about scanned pdf page dimensions, specifically relative to
    /// images contained in the thumbnail images stack panel in the 
    /// ScannedImagePreview class, used for detecting user clicks on thumbnail 
    /// images
    /// </summary>
    public class PageDimension
    {
        public int PageNum { get; set; }
        public double HeightThis { get; set; }
        public double HeightStart { get; set; }
        private double _heightStop;
        public double HeightStop
        {
            get { return _heightStop; }
            set
            {
                // Setting HeightStop records the given value as HeightStart and computes the stop
                // as start plus HeightThis. HeightThis must be set first. For example, with
                // HeightThis=250, setting 100 gives a start of 100 and a stop of 350.
                this.HeightStart = value;
                this._heightStop = this.HeightStart + this.HeightThis;
            }
        }
        public double Width { get; set; }
    }
}
