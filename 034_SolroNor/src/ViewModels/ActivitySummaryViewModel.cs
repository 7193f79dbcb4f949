/*
 * Display-ready summary row built once. The constructor turns the header into upper case, the
 * count into text and the hours into a short label. The setters are private and nothing raises
 * change notifications, so the values stay fixed after construction.
 */
using System;
using static SolroNor.Helpers.Utility;

namespace SolroNor.ViewModels
{
    public class ActivitySummaryViewModel
    {
        public ActivityIcons ActivityIcon { get; private set; }

        public string ActivityHeader { get; private set; }

        public string ActivityCount { get; private set; }

        public string ActivityHours { get; private set; }


        public ActivitySummaryViewModel(ActivityIcons activityIcon, string header, int count, double hours = 0)
        {
            ActivityIcon = activityIcon;
            // A null header throws at ToUpper.
            ActivityHeader = header.ToUpper();
            ActivityCount = count.ToString();
            // 1.25 gives "1.25h" and 4 gives "4h". The default of 0 gives an empty string.
            ActivityHours = hours > 0 ? string.Format("{0:0.##}h", hours) : string.Empty;
        }
    }
}
