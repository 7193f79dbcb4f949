using System;
using System.Collections.Generic;
using evroRix;

namespace SmallLibraries.Example
{
    /// <summary>
    /// 015 evroRix: a marketing set with its slides and a status notification, their table keys and what the keys
    /// decode to.
    /// </summary>
    public static class EvroRixExample
    {
        public static void Run()
        {
            var slide = new OrderedMarketSlide
            {
                Guid = new Guid("0c1a7d52-3b1e-4c8f-9a55-2f0d6b8e4a01"),
                ImageURL = "https://cdn.example/slides/spring/tax-season.png?v=2",
                SlideTargets = MarketTargets.Live | MarketTargets.QA,
                Caption = "Tax season",
                CreatedDate = new DateTime(2024, 2, 1),
                Order = 1
            };
            var set = new MarketModel
            {
                Guid = new Guid("5e3f2b10-8c4d-4f6a-b1e2-7a9c0d3e5f12"),
                CreatedDate = "2024-02-01 09:30:00",
                SetName = "Spring",
                CurrentSet = true,
                Slides = new List<OrderedMarketSlide> { slide }
            };
            var rel = new MarketSetSlideRel { MarketSetID = set.Guid, SlideInfoID = slide.Guid, SortOrder = slide.Order };
            var status = new StatusNotification { Guid = Guid.NewGuid(), CreatedDate = "2024-02-03 17:00:00", StatusDesc = "Filing service slow", Active = true };

            // The relation's row key is the slide's ID; the others encode their text.
            Console.WriteLine(rel.GetType().Name + ": PartitionKey " + rel.PartitionKey + ", RowKey " + rel.RowKey);
            foreach (ITableEntitySignature entity in new ITableEntitySignature[] { set, slide, status, new StatusNotification() })
                Console.WriteLine(entity.GetType().Name + ": PartitionKey " + entity.PartitionKey + ", RowKey " + entity.RowKey + " (decodes to \"" + entity.RowKey.TableKeyDecode() + "\")");

            Console.WriteLine("Slide targets: " + slide.SlideTargets + " (" + (int)slide.SlideTargets + "), marketing: " + slide.SlideTargets.HasFlag(MarketTargets.Marketing));
            slide.PropertyChanged += (sender, e) => Console.WriteLine("Changed: " + e.PropertyName);
            slide.Caption = "Tax season is here";
            slide.NotifyPropertyChanged(nameof(slide.Caption));
        }
    }
}
