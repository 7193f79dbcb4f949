/*
 * Describes one market slide as a table entity keyed by its Guid and encoded image URL. It holds a
 * flag set of target environments and optional appear and hide times, and it can raise change
 * notifications for bound views.
 */
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;

namespace evroRix
{
    /// <summary>
    /// Each value is a distinct bit, so targets combine: Live | QA is 3.
    /// </summary>
    [Flags]
    public enum MarketTargets
    {
        Live = 1,
        QA = 2,
        Marketing = 4
    }
    public class MarketSlide : ITableEntitySignature, INotifyPropertyChanged
    {
        public Guid Guid { get; set; }
        public string ImageURL { get; set; }
        public string ImageFormat { get; set; }
        public MarketTargets SlideTargets { get; set; }
        public string VersionDependency { get; set; }
        public string ClickURL { get; set; }
        public string Caption { get; set; }
        public string Summary { get; set; }
        public bool Active { get; set; }
        public DateTime CreatedDate { get; set; }
        public DateTime? AppearDate { get; set; }
        public DateTime? HideDate { get; set; }

        public string PartitionKey => Guid.ToString();

        public string RowKey => ImageURL.TableKeyEncode();
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// With no explicit name, the caller's member name is used; with no subscribers, nothing
        /// happens.
        /// </summary>
        public void NotifyPropertyChanged([CallerMemberName] string propertyName = "")
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
