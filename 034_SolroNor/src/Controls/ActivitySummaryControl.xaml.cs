/*
 * A self-bound tile that shows an icon, a header, a count and an hours figure for one activity
 * type. The control makes itself its own DataContext, so bindings resolve against its four string
 * properties, and each setter raises PropertyChanged so those bindings refresh. The parameterless
 * constructor fills fixed sample values. The other constructor copies the values from an
 * ActivitySummaryViewModel and turns its icon enum into a resource path through a lookup table.
 */
using SolroNor.Helpers;
using SolroNor.ViewModels;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Windows;
using System.Windows.Controls;

namespace SolroNor.Controls
{
    /// <summary>
    /// Interaction logic for ActivitySummaryControl.xaml
    /// </summary>
    public partial class ActivitySummaryControl : UserControl, INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// The setters below pass the property name explicitly, so the CallerMemberName default is
        /// not relied on by them.
        /// </summary>
        protected void OnPropertyChanged([CallerMemberName] String name = null)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
        }

		private string _iconPath;

		public string IconPath
		{
			get { return _iconPath; }
			set { _iconPath = value; OnPropertyChanged("IconPath"); }
		}

		private string _header;

		public string Header
		{
			get { return _header; }
			set { _header = value; OnPropertyChanged("Header"); }
		}

		private string _count;

		public string Count
		{
			get { return _count; }
			set { _count = value; OnPropertyChanged("Count"); }
		}

		private string _hours;

		public string Hours
		{
			get { return _hours; }
			set { _hours = value; OnPropertyChanged("Hours"); }
		}

		private ActivitySummaryViewModel _activitySummary;

		/// <summary>
		/// Maps each icon enum value to a pack URI inside the SolroNor assembly; an enum value
		/// missing from this table makes the indexer in the second constructor throw
		/// KeyNotFoundException.
		/// </summary>
		private Dictionary<Utility.ActivityIcons, String> _icons = new Dictionary<Utility.ActivityIcons, string>
				{ { Utility.ActivityIcons.Calls, "/SolroNor;component/Resources/ic_callback.png" },
										 { Utility.ActivityIcons.ToDos, "/SolroNor;component/Resources/ic_todo.png" },
										 { Utility.ActivityIcons.Projects, "/SolroNor;component/Resources/ic_projects.png" },
										 { Utility.ActivityIcons.Assignemnts, "/SolroNor;component/Resources/ic_assignments.png" },
										 { Utility.ActivityIcons.Documents, "/SolroNor;component/Resources/ic_documents.png" },
										 { Utility.ActivityIcons.Alerts, "/SolroNor;component/Resources/ic_alerts.png" }
				};

		public ActivitySummaryControl()
        {
            InitializeComponent();
			// DataContext is set before the properties are assigned, so their change notifications
			// reach bindings that already target this control.
			this.DataContext = this;
			// With no view model, the tile shows fixed sample content.
			IconPath = _icons[Utility.ActivityIcons.Calls];
			Header = "CALLS";
			Count = "3";
			Hours = "0.75h";
		}

		public ActivitySummaryControl(ActivitySummaryViewModel activitySummary)
		{
			InitializeComponent();
			this.DataContext = this;
			_activitySummary = activitySummary;
			// Throws NullReferenceException if activitySummary is null, and KeyNotFoundException
			// if its icon is not a key of _icons.
			IconPath = _icons[activitySummary.ActivityIcon];
			Header = _activitySummary.ActivityHeader;
			Count = _activitySummary.ActivityCount;
			Hours = _activitySummary.ActivityHours;
		}
	}
}
