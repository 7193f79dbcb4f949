/*
 * Collects one time card entry and saves it through a PelriNorField instance. Load works out the
 * file year and contact from the current client, then fetches the time sheet settings, work codes,
 * projects and employees, fills the combo boxes, picks defaults and applies the visibility
 * settings. The work-code and project handlers keep the numeric and description combos on the same
 * work code. The time pickers and the hours box keep each other consistent through the
 * fromValueChange flag. OK runs validateTimeCard, then passes the selected IDs, times, hours and
 * note to createTimeCard and closes the form.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace ProFilePlugIn
{
    public partial class CreateTimeCard : Form
    {
        #region Global Variable Definition

        /// <summary>
        /// Filled in Load, in the same order as the items in cboProjDescs, so a combo's
        /// SelectedIndex indexes straight into this list.
        /// </summary>
        List<pfInterop.PelriNorField.OTProjects> pd = new List<pfInterop.PelriNorField.OTProjects>();
        /// <summary>
        /// Filled in Load, in the same order as the items in both work-code combos, so either
        /// combo's SelectedIndex maps to the same entry here.
        /// </summary>
        List<pfInterop.PelriNorField.OTWorkCodes> wc = new List<pfInterop.PelriNorField.OTWorkCodes>();
        List<string> employees = new List<string>();
        profile.ProfileServices pfServices;
        pfInterop.PelriNorField otf;
        /// <summary>
        /// Drives which controls SetControlVisibility shows, whether btnOK sends start and end
        /// times, and how calculateTotalTime counts hours.
        /// </summary>
        pfInterop.PelriNorField.OTTimeSheetSettings tsSettings;
        /// <summary>
        /// Re-entry guard shared by the three time handlers. While one of them updates another
        /// control, the handler that update triggers does nothing, so the controls cannot bounce
        /// changes back and forth.
        /// </summary>
        bool fromValueChange = false;
        /// <summary>
        /// Stays true until Load has filled and preselected every combo, so the combo handlers
        /// ignore the SelectedIndex changes that Load itself makes.
        /// </summary>
        bool isLoading = true;
        int contactId;
        /// <summary>
        /// Used both to filter the project list and as the prefix of each project entry's display
        /// text.
        /// </summary>
        int year;

        #endregion

        public CreateTimeCard(profile.ProfileServices services)
        {
            InitializeComponent();
            pfServices = services;
            fromValueChange = false;
        }
        private void CreateTimeCard_Load(object sender, EventArgs e)
        {
            String curContactId = pfInterop.Utility.nz(pfServices.CurrentClient.get_UserData("ContactId"), "0").ToString();
            if (curContactId == "") { curContactId = "0"; }
            // An empty ContactId counts as 0, the same as a missing one.
            contactId = Convert.ToInt32(curContactId);
            //check custom description for a year
            string modDesc = pfServices.CurrentClient.ProFileFile.ProfileModule.FileDescription;
            string fileYear = "";
            // A description containing a space starts with its year before the space: two digits
            // ("15 (T1)" is 2015) or four ("2015 T1").
            if (modDesc.Contains(" ")) //if there is a space in here treat it as if it has '## (l)'
            {
                fileYear = modDesc.Substring(0, modDesc.IndexOf(' '));
                year = Convert.ToInt32(fileYear);
                if (year < 100) { year += 2000; }
            }
            else
            {
                // Without a space in the description, the year comes from the client's T2Info[2]
                // date. The value one year before now is passed as the fallback.
                DateTime begDate = (DateTime)pfInterop.Utility.nz(pfServices.CurrentClient.get_Field("T2Info[2]"), DateTime.Now.AddYears(-1));
                year = begDate.Year;
            }

            // A result of 1899 from either branch is replaced by the year before the current one.
            if (year == 1899) { year = DateTime.Now.Year - 1; }

            //grab stuff
            otf = new pfInterop.PelriNorField(0, contactId);
            tsSettings = otf.getTimeSheetSettings();
            wc = otf.getWorkCodes();
            pd = otf.getProjectDescs(year, pfServices.CurrentClient.ProFileFile.FileName);
            //handling for projects
            int i = -1;
            int curProjID = -1;
            int curWC = 0;
            // Picks the project to preselect. When the file description is longer than five
            // characters, every project qualifies, so i ends on the last one. Otherwise i is the
            // last project whose Desc contains the description, or stays -1 if none does.
            for (int j = 0; j < pd.Count; j++)
            {
                //for the year, matching year preferred, but not necssary.
                if (pfServices.CurrentClient.ProFileFile.ProfileModule.FileDescription.Length > 5)
                    i = j;
                else if (pd[j].Desc.Contains(pfServices.CurrentClient.ProFileFile.ProfileModule.FileDescription)) { i = j; }

                // Entry text, for example year 2015, Desc "T2" and Alias "X", gives "2015 - T2 -
                // X". An empty Alias drops the last part.
                string projDescDesc = year + " - " + pd[j].Desc;
                if (pd[j].Alias != "")
                    projDescDesc = projDescDesc + " - " + pd[j].Alias;

                cboProjDescs.Items.Add(projDescDesc);
            }

            //handling for workcodes
            int wcIndex = -1;
            //default work code
            for (int l = 0; l < wc.Count; l++)
            {
                // The default work code is looked up again for each work code. wcIndex ends on the
                // last match, and curWC keeps that default. curWC stays 0 when no project was
                // chosen, which then feeds isBillable.
                if (i > -1) //we have selected a project, choose default WC
                {
                    curProjID = pd[i].ID;
                    curWC = otf.getCurrentEmployeeDefaultWCID(curProjID);
                    if (wc[l].ID == curWC) { wcIndex = l; }
                }
                cboWorkCodeNumeric.Items.Add(wc[l].WCNumeric);
                cboWorkCodeDesc.Items.Add(wc[l].WCDesc);
            }

            //handling for employees

            employees = otf.getEmployees();
            int empIndex = -1;
            for (int k = 0; k < employees.Count; k++)
            {
                // The employee matching getCurrentEmployee becomes the preselected staff member.
                // Empty names are left out of the combo.
                if (employees[k] == otf.getCurrentEmployee()) { empIndex = k; }
                if (employees[k] != "") cboStaff.Items.Add(employees[k]);
            }

            //select the defaults
            cboProjDescs.SelectedIndex = i;
            // Both work-code combos get the same index, keeping them paired. Their change handlers
            // return early here because isLoading is still true.
            cboWorkCodeDesc.SelectedIndex = wcIndex;
            cboWorkCodeNumeric.SelectedIndex = wcIndex;
            cboStaff.SelectedIndex = empIndex;

            // The Billable box starts from the default work code found above.
            chkBillable.Checked = otf.isBillable(curWC);

            SetControlVisibility();


            // From here on, the combo handlers react to user changes.
            isLoading = false;
        }
        /// <summary>
        /// When a description is chosen, this shows the matching numeric code and sets Billable
        /// from that work code. No selection clears the numeric combo and checks billability for ID
        /// 0.
        /// </summary>
        private void cboWorkCodeDesc_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (isLoading) { return; }

            // the following won't run if the wc object is empty
            if (wc.Count == 0) { return; }

            String curNumeric = "";
            int curWCID = 0;
            if (cboWorkCodeDesc.SelectedIndex > -1) { curNumeric = wc[cboWorkCodeDesc.SelectedIndex].WCNumeric; curWCID = wc[cboWorkCodeDesc.SelectedIndex].ID; }
            if (curNumeric != "" && cboWorkCodeNumeric.SelectedText != curNumeric) { cboWorkCodeNumeric.Text = curNumeric; }
            else if (curNumeric == "") { cboWorkCodeNumeric.SelectedIndex = -1; }

            chkBillable.Checked = otf.isBillable(curWCID);


        }
        /// <summary>
        /// When the project changes, this selects the current employee's default work code for that
        /// project in both combos. If no work code matches, or the project ID is not above 0, the
        /// current selection is kept.
        /// </summary>
        private void cboProjDescs_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (isLoading) { return; }

            int projID;
            int selWCInd;
            if (cboProjDescs.SelectedIndex > -1)
            {
                projID = pd[cboProjDescs.SelectedIndex].ID;
                selWCInd = cboWorkCodeDesc.SelectedIndex;
                // for each wc object, if we can set the current WC index. Otherwise leave it alone.
                for (int i = 0; i < wc.Count; i++)
                {
                    if (projID > 0)
                    {
                        if (wc[i].ID == otf.getCurrentEmployeeDefaultWCID(projID))
                            selWCInd = i;
                    }
                }
                cboWorkCodeNumeric.SelectedIndex = selWCInd;
                cboWorkCodeDesc.SelectedIndex = selWCInd;
            }

        }

        /// <summary>
        /// Clearing the description text also clears the numeric text, so the two cannot disagree
        /// once the user empties the field.
        /// </summary>
        private void cboWorkCodeDesc_TextChanged(object sender, EventArgs e)
        {
            if (isLoading) { return; }

            if (cboWorkCodeDesc.Text == "")
                cboWorkCodeNumeric.Text = "";
        }

        /// <summary>
        /// This mirrors the description handler in the other direction: a numeric selection shows
        /// its description, and no selection clears the description combo.
        /// </summary>
        private void cboWorkCodeNumeric_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (isLoading) { return; }

            String curDesc = "";
            if (cboWorkCodeNumeric.SelectedIndex > -1) { curDesc = wc[cboWorkCodeNumeric.SelectedIndex].WCDesc; }
            if (curDesc != "" && cboWorkCodeDesc.SelectedText != curDesc) { cboWorkCodeDesc.Text = curDesc; }
            else if (curDesc == "") { cboWorkCodeDesc.SelectedIndex = -1; }

        }

        /// <summary>
        /// Sets total hours to end time minus start time of day. For example, 9:00 to 17:30 gives
        /// 8.5. An end at or before the start gives 0. The guard stops nudTotalHours_ValueChanged
        /// from then moving the start time.
        /// </summary>
        private void dtpStartTime_ValueChanged(object sender, EventArgs e)
        {
            if (!fromValueChange)
            {
                fromValueChange = true;
                if ((decimal)(dtpEndTime.Value.TimeOfDay.TotalHours - dtpStartTime.Value.TimeOfDay.TotalHours) <= 0)
                    nudTotalHours.Value = 0;
                else
                    nudTotalHours.Value = (decimal)(dtpEndTime.Value.TimeOfDay.TotalHours - dtpStartTime.Value.TimeOfDay.TotalHours);
                fromValueChange = false;
            }
        }
        /// <summary>
        /// Same calculation as the start-time handler, so changing either end of the range
        /// refreshes the total.
        /// </summary>
        private void dtpEndTime_ValueChanged(object sender, EventArgs e)
        {
            if (!fromValueChange)
            {
                fromValueChange = true;
                if ((decimal)(dtpEndTime.Value.TimeOfDay.TotalHours - dtpStartTime.Value.TimeOfDay.TotalHours) <= 0)
                    nudTotalHours.Value = 0;
                else
                    nudTotalHours.Value = (decimal)(dtpEndTime.Value.TimeOfDay.TotalHours - dtpStartTime.Value.TimeOfDay.TotalHours);
                fromValueChange = false;
            }
        }

        /// <summary>
        /// Moves the start time so that end minus start equals the new total. For example, with
        /// start 9:00, end 17:00 and a total of 6, the start moves by 8 - 6 = 2 hours, to 11:00.
        /// </summary>
        private void nudTotalHours_ValueChanged(object sender, EventArgs e)
        {
            if (!fromValueChange)
            {
                fromValueChange = true;
                dtpStartTime.Value = dtpStartTime.Value.AddHours(dtpEndTime.Value.TimeOfDay.TotalHours - dtpStartTime.Value.TimeOfDay.TotalHours - (double)nudTotalHours.Value);
                fromValueChange = false;
            }
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            if (!validateTimeCard())
                return;

            // A missing project or work-code selection is sent as ID 0.
            int projID = 0;
            int wcID = 0;
            if (cboProjDescs.SelectedIndex > -1)
                projID = pd[cboProjDescs.SelectedIndex].ID;
            if (cboWorkCodeDesc.SelectedIndex > -1)
                wcID = wc[cboWorkCodeDesc.SelectedIndex].ID;

            Nullable<DateTime> startDateTime = null;
            Nullable<DateTime> endDateTime = null;
            // Start and end times are sent only when the settings show those pickers. Otherwise
            // only the date and total hours count.
            if (tsSettings.showStartEnd) { startDateTime = dtpStartTime.Value; endDateTime = dtpEndTime.Value; }

            // The staff member is passed by display name, and hours are rounded to two decimal
            // places.
            otf.createTimeCard(dtpDate.Value, startDateTime, endDateTime, Math.Round((double)nudTotalHours.Value, 2), wcID, txtNote.Text, chkBillable.Checked, cboStaff.Text, projID);

            this.Close();
        }

        // this is hopefully a garbage collection event.
        private void CreateTimeCard_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Drops the form's reference to the services object before forcing a collection.
            pfServices = null;

            GC.Collect();
        }

        private double calculateTotalTime()
        {
            double totalHours = 0;

            // A picker at its MinDate, or hidden pickers (only the total is saved then), count as no time entered, so
            // the typed total is used as is.
            if (dtpStartTime.Value == dtpStartTime.MinDate || dtpEndTime.Value == dtpEndTime.MinDate || !tsSettings.showStartEnd)
                return (double)nudTotalHours.Value;

            // Only hours and minutes of the pickers are used, placed on the chosen date. For
            // example, 9:15 to 8:45 gives -0.5.
            DateTime startDateTime = new DateTime(dtpDate.Value.Year, dtpDate.Value.Month, dtpDate.Value.Day, dtpStartTime.Value.Hour, dtpStartTime.Value.Minute, 0);
            DateTime endDateTime = new DateTime(dtpDate.Value.Year, dtpDate.Value.Month, dtpDate.Value.Day, dtpEndTime.Value.Hour, dtpEndTime.Value.Minute, 0);

            totalHours = endDateTime.Subtract(startDateTime).TotalHours;
            return totalHours;
        }
        /// <summary>
        /// Runs the checks in order. The first one that fails shows a message, usually moves focus
        /// to the control at fault, and returns false, so only one problem is reported at a time.
        /// </summary>
        private bool validateTimeCard()
        {
            if (cboStaff.SelectedIndex == -1)
            {
                MessageBox.Show("Please select a staff member.");
                cboStaff.Focus();
                return false;
            }

            if (cboWorkCodeDesc.Text == "")
            {
                MessageBox.Show("Please enter a workcode.");
                cboWorkCodeDesc.Focus();
                return false;
            }

            if (nudTotalHours.Value < 0)
            {
                MessageBox.Show("Timecard hours can not be less than 0");
                nudTotalHours.Focus();
                return false;
            }

            // Start and end times must be given as a pair. A picker left at its MinDate counts as
            // not entered.
            if (dtpStartTime.Value != dtpStartTime.MinDate && dtpEndTime.Value == dtpEndTime.MinDate)
            {
                MessageBox.Show("If you enter a Start Time, you must also enter an End Time.");
                dtpEndTime.Focus();
                return false;
            }

            if (dtpStartTime.Value == dtpStartTime.MinDate && dtpEndTime.Value != dtpEndTime.MinDate)
            {
                MessageBox.Show("If you enter an End Time, you must also enter a Start Time.");
                dtpStartTime.Focus();
                return false;
            }

            if (nudTotalHours.Value > 24)
            {
                MessageBox.Show("Total Hours is greater than 24.");
                nudTotalHours.Focus();
                return false;
            }

            // Looks up the company of the selected staff member, then that company's
            // DisableTimeCardCancel flag. A missing value counts as false. The flag decides below
            // whether zero-hour cards are refused or only confirmed.
            bool disableTimeCardcancel = (bool)pfInterop.Utility.nz(pfInterop.Utility.dLookup("DisableTimeCardCancel", "tblMyCompanyInfo2",
                "fldCompanyID = " + (int)pfInterop.Utility.nz(pfInterop.Utility.dLookup("fldCompanyID", "tblEmployees",
                "fldEmployeeID = " + otf.getEmployeeID(cboStaff.Text)), 0)), false);

            // The negative and zero checks run only while the form's Opacity is above zero.
            if (this.calculateTotalTime() < 0 && this.Opacity > 0) //Ask to disable negative numbers.
            {
                MessageBox.Show("TimeCards with negative hours are not allowed.");
                return false;
            }

            if (this.calculateTotalTime() == 0 && this.Opacity > 0) //Ask to disable zero hour entries.
            {
                if (disableTimeCardcancel)
                {
                    MessageBox.Show("TimeCards with 0 Hours are not allowed.");
                    return false;
                }
                else
                {
                    // Without the company flag, a zero-hour card needs the user to answer Yes, and
                    // No returns focus to the hours box.
                    if (MessageBox.Show("This will create a timecard with zero hours. Proceed?", "Proceed", MessageBoxButtons.YesNo) == DialogResult.No)
                    {
                        nudTotalHours.Focus();
                        return false;
                    }
                }
            }

            return true;
        }

        /// <summary>
        /// Hides controls according to the time sheet settings, then closes the gaps this leaves by
        /// moving controls left or up and shrinking the form.
        /// </summary>
        private void SetControlVisibility()
        {
            dtpDate.Visible = tsSettings.showDate;
            lblDate.Visible = tsSettings.showDate;

            cboProjDescs.Visible = tsSettings.showProject;

            cboWorkCodeNumeric.Visible = tsSettings.showWCNumeric;
            cboWorkCodeNumeric.Visible = tsSettings.showWCNumeric;
            cboWorkCodeDesc.Visible = tsSettings.showWCDesc;

            dtpStartTime.Visible = tsSettings.showStartEnd;
            lblStart.Visible = tsSettings.showStartEnd;
            dtpEndTime.Visible = tsSettings.showStartEnd;
            lblEnd.Visible = tsSettings.showStartEnd;

            //if we do not show the Start/End, but we do show date, move date over:
            if (!tsSettings.showStartEnd && tsSettings.showDate)
            {
                // Once the start and end pickers are hidden, the date takes their place on the
                // row.
                dtpDate.Left = cboStaff.Left;
                lblDate.Left = lblStart.Left;
            }

            //then if we do not show either
            if (!tsSettings.showStartEnd && !tsSettings.showDate)
            {
                // With both the time row and the date hidden, the rows below the staff combo move
                // up by one row height, 97 - 70 = 27 pixels at the designer positions, and the
                // form shrinks by the same amount.
                int deltaHeight = 0;
                deltaHeight = dtpStartTime.Location.Y - cboStaff.Location.Y;
                lblTotalHours.Location = new Point(lblTotalHours.Location.X, lblTotalHours.Location.Y - deltaHeight);
                nudTotalHours.Location = new Point(nudTotalHours.Location.X, nudTotalHours.Location.Y - deltaHeight);
                chkBillable.Location = new Point(chkBillable.Location.X, chkBillable.Location.Y - deltaHeight);
                lblWorkCode.Location = new Point(lblWorkCode.Location.X, lblWorkCode.Location.Y - deltaHeight);
                cboWorkCodeNumeric.Location = new Point(cboWorkCodeNumeric.Location.X, cboWorkCodeNumeric.Location.Y - deltaHeight);
                cboWorkCodeDesc.Location = new Point(cboWorkCodeDesc.Location.X, cboWorkCodeDesc.Location.Y - deltaHeight);
                lblProject.Location = new Point(lblProject.Location.X, lblProject.Location.Y - deltaHeight);
                cboProjDescs.Location = new Point(cboProjDescs.Location.X, cboProjDescs.Location.Y - deltaHeight);

                lblNote.Location = new Point(lblNote.Location.X, lblNote.Location.Y - deltaHeight);
                txtNote.Location = new Point(txtNote.Location.X, txtNote.Location.Y - deltaHeight);

                this.Height = this.Height - deltaHeight;
            }

            //if we do not show WCNum, then let WC desc take up the whole thing
            if (!tsSettings.showWCNumeric)
            {
                // The description combo takes the staff combo's left edge and size, 293 wide at
                // the designer size.
                cboWorkCodeDesc.Left = cboStaff.Left;
                cboWorkCodeDesc.Size = cboStaff.Size;
            }

            if (!tsSettings.showProject)
            {
                int deltaHeight = 0;
                // The project row's height is the gap between the project and work-code rows, 174
                // - 147 = 27 at the designer positions. Both rows moved together above, so the gap
                // stays the same. The note moves up by that amount and the form shrinks.
                deltaHeight = cboProjDescs.Location.Y - cboWorkCodeNumeric.Location.Y;

                lblNote.Location = new Point(lblNote.Location.X, lblNote.Location.Y - deltaHeight);
                txtNote.Location = new Point(txtNote.Location.X, txtNote.Location.Y - deltaHeight);

                this.Height = this.Height - deltaHeight;
            }

        }
    }
}
