using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;

namespace Canon.Forms
{
    /// <summary>
    /// A generic progress bar form that can be called for any operation. Provides a Cancel button to stop the operation (via ErrorCodes).
    /// <para>ERROR CODES:</para>
    /// <para>0 on successful finish</para>
    /// <para>1 on cancelation</para>
    /// </summary>
    public partial class ProgressBar
    {
        bool Canceled = false;

        #region Form Behavior
        /// <summary>
        /// Instantiates the progress bar form.
        /// </summary>
        /// <param name="OTAPP_TITLE">Title of the parent window.</param>
        public ProgressBar(string OTAPP_TITLE)
        {
            InitializeComponent();

            WindowStartupLocation = WindowStartupLocation.CenterScreen;
            Title = OTAPP_TITLE;
        }
		
        /// <summary>
        /// Returns the current progress of the operation and increments the progress bar.
        /// </summary>
        /// <param name="CurrentProgress">The current value to increment the progress by</param>
        /// <param name="MaxProgress">The maximum value of the operation. Will set the progress bar to 100% before termination.</param>
        public bool ReturnProgress(int CurrentProgress, int MaxProgress)
        {
            System.Windows.Forms.Application.DoEvents(); // Allow the interface to give itself a quick load-up.

            previewProgressBar.Maximum = MaxProgress;
            previewProgressBar.Value = CurrentProgress;

            return Canceled;
        }

        /// <summary>
        /// Closes the progress bar on cancel.
        /// </summary>
        private void CancelButton_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Prompts the user if they are sure they want to cancel.
        /// </summary>
        private void FormClosing(object sender, CancelEventArgs cancelEvent)
        {
            if (System.Windows.Forms.MessageBox.Show("Are you sure you want to cancel the operation?", "Canel?", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Warning, System.Windows.Forms.MessageBoxDefaultButton.Button2, System.Windows.Forms.MessageBoxOptions.DefaultDesktopOnly) == System.Windows.Forms.DialogResult.No)
            {
                cancelEvent.Cancel = true;
            } else
            {
                Canceled = true;
            }
        }
        #endregion
    }
}
