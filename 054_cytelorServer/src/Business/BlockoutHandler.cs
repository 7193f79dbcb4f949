/*
 * Turns schedules into blocked-out time spans. It also turns availability windows into the gaps
 * left between them inside an interval, and combines several blockout lists into spans that do not
 * overlap. Invert and Merge both sort their input by start, then by duration, and sweep it with a
 * cursor that only moves forward, so overlapping or nested inputs are absorbed. Every method
 * yields its results lazily, so the work reruns each time a result is enumerated.
 */
using cytelor.Business;
using cytelor.Data;
using NodaTime;
using System;
using System.Collections.Generic;
using System.Linq;

namespace cytelor.Server.Business
{
    public class BlockoutHandler : IBlockoutHandler
    {
        /// <summary>
        /// An end earlier than its begin gives a negative Duration; nothing here rejects it.
        /// </summary>
        public IEnumerable<BlockoutTime> Convert(IEnumerable<ISchedule> source)
        {

            foreach (var item in source)
            {
                yield return new BlockoutTime
                {
                    Duration = Duration.FromTimeSpan(item.ScheduleEnd.Subtract(item.ScheduleBegin)),
                    Start = NodaTimeExtensions.ToInstant(item.ScheduleBegin)
                };
            }
        }

        public IEnumerable<BlockoutTime> Invert(IEnumerable<AvailabilityTime> source, Interval interval) 
        {

            // The cursor marks the end of the covered time so far. For example, interval 9–17 with
            // availability 10–12 and 11–13 yields 9–10, moves the cursor to 12 and then 13, and
            // finally yields 13–17.
            var cursor = interval.Start;
            foreach (var item in source.OrderBy(x => x.Start).ThenBy(x => x.Duration))
            {
                if (item.Start > cursor)
                {
                    yield return new BlockoutTime { Start = cursor, Duration = item.Start - cursor };
                }
                // A window that ends before the cursor, such as one nested inside an earlier
                // window, leaves the cursor where it is.
                if (item.Start + item.Duration > cursor)
                    cursor = item.Start + item.Duration;
            }

            if (interval.End > cursor)
            {
                yield return new BlockoutTime { Start = cursor, Duration = interval.End - cursor };
            }
        }

        public IEnumerable<BlockoutTime> Merge(params IEnumerable<BlockoutTime>[] sources)
        {

            var items = sources
                .SelectMany(x => x)
                .OrderBy(x => x.Start)
                .ThenBy(x => x.Duration);

            if (items.Any())
            {
                var start = items.First().Start;
                // The first item seeds the run. Visiting it again in the loop changes nothing.
                var end = items.First().Start + items.First().Duration;
                foreach (var item in items)
                {
                    // The test is strictly greater, so spans that merely touch join into one. For
                    // example, 9–10 and 10–11 become 9–11.
                    if (item.Start > end)
                    {
                        yield return new BlockoutTime { Start = start, Duration = end - start };
                        start = item.Start;
                    }

                    if (item.Start + item.Duration > end)
                        end = item.Start + item.Duration;

                }

                // A last run of zero length, such as a lone zero-duration blockout, is not
                // emitted.
                if (start != end)
                {
                    yield return new BlockoutTime { Start = start, Duration = end - start };
                }
            }
        }
    }

    /// <summary>
    /// A blocked span, given as an instant and a length rather than as an end point.
    /// </summary>
    public class BlockoutTime
    {
        public Instant Start { get; set; }
        public Duration Duration { get; set; }
    }
}
