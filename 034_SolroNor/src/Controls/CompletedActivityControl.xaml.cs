/*
 * Shows completed activities from the bound view model in a data grid and turns a mouse-up on a
 * row into a CompletedActivityClicked event carrying that row's employee, event and event type
 * IDs. Clicks that land outside any row raise nothing.
 */
using SolroNor.Classes;
using SolroNor.ViewModels;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace SolroNor.Controls
{
    /// <summary>
    /// Interaction logic for CompletedActivityControl.xaml
    /// </summary>
    public partial class CompletedActivityControl : UserControl
    {
        #region Properties
        /// <summary>
        /// The default view model is created once at registration and shared by every instance that
        /// does not set its own.
        /// </summary>
        public static readonly DependencyProperty ViewModelProperty =
           DependencyProperty.Register(
              "ViewModel", typeof(CompletedActivityControlViewModel),
              typeof(CompletedActivityControl), new FrameworkPropertyMetadata(new CompletedActivityControlViewModel(null)));
        public CompletedActivityControlViewModel ViewModel
        {
            get { return (CompletedActivityControlViewModel)GetValue(ViewModelProperty); }
            set { SetValue(ViewModelProperty, value); }
        }
        #endregion

        #region Events
        /// <summary>
        /// Raised on mouse-up over a grid row; listeners receive the IDs, not the row object.
        /// </summary>
        public event EventHandler<CompletedActivityEventArgs> CompletedActivityClicked;
        #endregion

        #region Constructors
        public CompletedActivityControl()
        {
            InitializeComponent();
        }
        public CompletedActivityControl(CompletedActivityControlViewModel completedActivityControlViewModel)
        {
            InitializeComponent();
            ViewModel = completedActivityControlViewModel;
        }
        #endregion

        #region Event Handlers
        private void completedActivity_MouseUp(object sender, MouseButtonEventArgs e)
        {
            // Get the DataGridRow object that was clicked
            var row = ItemsControl.ContainerFromElement((DataGrid)sender, e.OriginalSource as DependencyObject) as DataGridRow;

            // if row is null, this is not the cell that was clicked
            if (row == null)
                return;

            // Rows hold DashboardCompletedActivity items; only their three IDs are copied into the
            // event arguments.
            DashboardCompletedActivity activeRow = row.Item as DashboardCompletedActivity;
            CompletedActivityEventArgs thisArgs = new CompletedActivityEventArgs();
            thisArgs.EmployeeID = activeRow.EmployeeID;
            thisArgs.EventID = activeRow.EventID;
            thisArgs.EventTypeID = activeRow.EventTypeID;

            CompletedActivityClicked?.Invoke(this, thisArgs);
        }
        #endregion
    }
}
