/*
 * A dialog for the current client file that either files a PDF of it with the document store or
 * updates and sends its invoice, tied to a chosen project. The constructor picks one mode and
 * shows only that mode's controls. Load reads the client's contact id and return year, builds a
 * PelriNorField helper and fills both combo boxes from it. The click handlers and the Advanced
 * dialog then reuse that loaded state, so Load must run before any button is used.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using pfInterop;

namespace ProFilePlugIn
{
    public class PelriNor : Form
    {
        private profile.ProfileServices pfServices;
        /// <summary>
        /// Helper built in Load and shared by the PDF handler and the Advanced dialog.
        /// </summary>
        private PelriNorField otf;
        /// <summary>
        /// Projects for the loaded year; its indices match the order of cboProjDescs items, so
        /// SelectedIndex maps straight into this list.
        /// </summary>
        private List<PelriNorField.OTProjects> pd;
        /// <summary>
        /// Zero when the client has no usable ContactId, which makes btnCreatePDF_Click stop before
        /// adding the document.
        /// </summary>
        private int contactId;
        private int year;

        private IContainer components;
        private ComboBox cboProjDescs;
        private Label lblSelectProject;
        private Label lblSelectCategory;
        private ComboBox cboDocCategories;
        private Button btnUpdateInvoice;
        private BindingSource projectBindingSource;
        private Button btnAdvanced;
        private Button btnCreatePDF;
        private Label lblTitle;

        /// <summary>
        /// Chooses which single action button and which title the constructor sets up.
        /// </summary>
        public enum formType : int
        {
            PDF = 0,
            Invoice = 1,
        }

        public PelriNor(profile.ProfileServices services, formType type)
        {
            InitializeComponent();
            pfServices = services;

            if (type == formType.PDF)
            {
                lblTitle.Text = "Send PDF";
                btnUpdateInvoice.Visible = false;
                btnCreatePDF.Visible = true;
                // PDF mode keeps every control visible, so the resize below is skipped.
                return;
            }

            lblTitle.Text = "Send Invoice";
            lblSelectCategory.Visible = false;
            cboDocCategories.Visible = false;
            btnUpdateInvoice.Visible = true;
            btnCreatePDF.Visible = false;
            // Invoice mode hides the category row, so the form shrinks by both hidden controls'
            // heights (13 and 21 by their designer sizes) to close the gap.
            this.Height -= lblSelectCategory.Height;
            this.Height -= cboDocCategories.Height;
        }

        private void PelriNor_Load(object sender, EventArgs e)
        {
            string contactIdStr = (string)Utility.nz(pfServices.CurrentClient.get_UserData("ContactId"), "0");
            // An empty ContactId becomes "0" so Convert.ToInt32 gets a number rather than
            // throwing.
            if (contactIdStr == "")
            {
                contactIdStr = "0";
            }
            contactId = Convert.ToInt32(contactIdStr);

            string fileDescription = pfServices.CurrentClient.ProFileFile.ProfileModule.FileDescription;
            string yearStr = "";
            DateTime yearEnd;
            // A description with a space is read as starting with its year before the space, so
            // "2015 T1" and "15 (T1)" give 2015. Convert throws if those characters are not digits.
            if (fileDescription.Contains(" "))
            {
                yearStr = fileDescription.Substring(0, fileDescription.IndexOf(' '));
                year = Convert.ToInt32(yearStr);
                if (year < 100)
                {
                    year += 2000;
                }
            }
            else
            {
                yearEnd = (DateTime)Utility.nz(pfServices.CurrentClient.get_Field("T2Info[2]"), DateTime.Now.AddYears(-1));
                year = yearEnd.Year;
            }

            // A year of 1899 is replaced by the year before the current one.
            if (year == 1899)
            {
                year = DateTime.Now.Year - 1;
            }

            otf = new PelriNorField(0, contactId, -1);
            pd = otf.getProjectDescs(year, pfServices.CurrentClient.ProFileFile.FileName);

            int selectedIndex = -1;
            for (int i = 0; i < pd.Count; i++)
            {
                // When the file description is longer than five characters, this branch runs on
                // every pass, so the last project ends up selected.
                if (pfServices.CurrentClient.ProFileFile.ProfileModule.FileDescription.Length > 5)
                {
                    selectedIndex = i;
                }
                else if (pd[i].Desc.Contains(pfServices.CurrentClient.ProFileFile.ProfileModule.FileDescription))
                {
                    selectedIndex = i;
                }

                // Each item reads "year - Desc", plus " - Alias" when an alias is set.
                string item = year + " - " + pd[i].Desc;
                if (pd[i].Alias != "")
                {
                    item = item + " - " + pd[i].Alias;
                }
                cboProjDescs.Items.Add(item);
            }
            // With no match this stays -1 and nothing is selected, so the handlers send project id
            // 0.
            cboProjDescs.SelectedIndex = selectedIndex;

            List<string> categories = otf.getDocumentCategories();
            foreach (string category in categories)
            {
                cboDocCategories.Items.Add(category);
            }
            cboDocCategories.SelectedItem = otf.getDefaultDocCategory();
        }

        private void PelriNor_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Drops the services reference and forces a collection when the form closes.
            pfServices = null;
            GC.Collect();
        }

        private void btnCreatePDF_Click(object sender, EventArgs e)
        {
            if (pfServices.CurrentClient == null)
            {
                MessageBox.Show("There is no open client flie, please open a client file before creating a document for PelriNor Pro.");
                return;
            }

            profile.IProfileServices2 services2 = new profile.ProfileServicesClass() as profile.IProfileServices2;
            // The print request is made before the sync check, so the file is printed even when
            // the document is not then added.
            services2.PrintFile(pfServices.CurrentClient, true);

            if (contactId == 0)
            {
                MessageBox.Show("You need to sync this client to PelriNor Pro before creating a document for PelriNor Pro.");
                return;
            }

            string fileName = pfServices.CurrentClient.ProFileFile.FileName;
            // The PDF goes beside the client file: for a file in folder F, the path becomes
            // F\<company name>.pdf.
            string folder = fileName.Substring(0, fileName.LastIndexOf("\\")).Trim();
            string companyName = getProfileCompanyName();
            string pdfFile = System.IO.Path.Combine(folder, companyName) + ".pdf";

            int projDescId = 0;
            if (cboProjDescs.SelectedIndex > -1)
            {
                projDescId = pd[cboProjDescs.SelectedIndex].ID;
            }

            otf.addDocument(pdfFile, "pdf", year, projDescId, cboDocCategories.Text);
            MessageBox.Show("Done");

            pfServices = null;
            GC.Collect();
            Close();
        }

        private void btnUpdateInvoice_Click(object sender, EventArgs e)
        {
            int projDescId = 0;
            if (cboProjDescs.SelectedIndex > -1)
            {
                projDescId = pd[cboProjDescs.SelectedIndex].ID;
            }

            // Reads ContactId again from the client rather than using the value cached in Load.
            string contactIdStr = (string)Utility.nz(pfServices.CurrentClient.get_UserData("ContactId"), "0");
            if (contactIdStr == "")
            {
                contactIdStr = "0";
            }
            int clientContactId = Convert.ToInt32(contactIdStr);

            PelriNorField field = new PelriNorField(0, clientContactId, -1);
            // Only when updateClient returns true is the invoice amount sent; both calls use the
            // same project id.
            if (PelriNorField.updateClient(pfServices.CurrentClient.ProFileFile.FileName, true, 0, 0, true, true, projDescId))
            {
                field.sendInvoiceAmount(pfServices.CurrentClient.ProFileFile.FileName, projDescId);
                MessageBox.Show("Done");
            }
            else
            {
                MessageBox.Show("Error Updating Invoice");
            }
            Close();
        }

        private void btnAdvanced_Click(object sender, EventArgs e)
        {
            // Passes the loaded state and the current selections to the modal dialog; forms shown
            // with ShowDialog are not disposed on close, hence the explicit Dispose.
            Advanced advanced = new Advanced(pfServices, contactId, year, pd, otf, cboProjDescs.SelectedIndex, cboDocCategories.Text);
            advanced.ShowDialog();
            advanced.Dispose();

            GC.Collect();
        }

        private string getProfileCompanyName()
        {
            string fileName = pfServices.CurrentClient.ProFileFile.FileName;
            string name = fileName.Substring(fileName.LastIndexOf("\\"));

            // Only the exact descriptions "T2" and "T3" use their company name fields; any other
            // description builds a personal name.
            switch (pfServices.CurrentClient.ProFileFile.ProfileModule.FileDescription)
            {
                case "T2":
                    name = pfServices.CurrentClient.get_Field("T2Info.S[1]").ToString();
                    break;
                case "T3":
                    name = pfServices.CurrentClient.get_Field("T3Info.S[1]").ToString();
                    break;
                default:
                    string firstName = pfServices.CurrentClient.get_Field("T1Info.S[3]").ToString();
                    string lastName = pfServices.CurrentClient.get_Field("T1Info.S[4]").ToString();
                    if (!firstName.Equals("") && !lastName.Equals(""))
                    {
                        // Both names present gives "Last, First", for example "Doe, Jane".
                        name = lastName + ", " + firstName;
                    }
                    else if (!firstName.Equals(""))
                    {
                        name = firstName;
                    }
                    else
                    {
                        name = lastName;
                    }
                    break;
            }

            return makeProfileFriendly(name);
        }

        private static string makeProfileFriendly(string name)
        {
            // Strips characters that cannot appear in a file name, so "A.B: Co" becomes "AB Co";
            // commas and spaces remain.
            return name.Replace("*", "").Replace("\\", "").Replace("/", "").Replace("<", "").Replace(">", "").Replace(":", "").Replace("?", "").Replace(".", "");
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Update Invoice and Create PDF share the same location, and the constructor shows only
        /// one of them.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(PelriNor));
            this.cboProjDescs = new ComboBox();
            this.lblSelectProject = new Label();
            this.lblSelectCategory = new Label();
            this.cboDocCategories = new ComboBox();
            this.btnUpdateInvoice = new Button();
            this.projectBindingSource = new BindingSource(this.components);
            this.btnAdvanced = new Button();
            this.btnCreatePDF = new Button();
            this.lblTitle = new Label();
            ((ISupportInitialize)(this.projectBindingSource)).BeginInit();
            this.SuspendLayout();
            // 
            // cboProjDescs
            // 
            this.cboProjDescs.Anchor = ((AnchorStyles)(((AnchorStyles.Top | AnchorStyles.Left) | AnchorStyles.Right)));
            this.cboProjDescs.AutoCompleteMode = AutoCompleteMode.Append;
            this.cboProjDescs.AutoCompleteSource = AutoCompleteSource.ListItems;
            this.cboProjDescs.FormattingEnabled = true;
            this.cboProjDescs.Location = new Point(22, 82);
            this.cboProjDescs.Name = "cboProjDescs";
            this.cboProjDescs.Size = new Size(241, 21);
            this.cboProjDescs.TabIndex = 1;
            // 
            // lblSelectProject
            // 
            this.lblSelectProject.Anchor = AnchorStyles.Top;
            this.lblSelectProject.AutoSize = true;
            this.lblSelectProject.BackColor = Color.Transparent;
            this.lblSelectProject.Location = new Point(68, 66);
            this.lblSelectProject.Name = "lblSelectProject";
            this.lblSelectProject.Size = new Size(145, 13);
            this.lblSelectProject.TabIndex = 10;
            this.lblSelectProject.Text = "Select Project to associate to";
            // 
            // lblSelectCategory
            // 
            this.lblSelectCategory.Anchor = AnchorStyles.Top;
            this.lblSelectCategory.AutoSize = true;
            this.lblSelectCategory.BackColor = Color.Transparent;
            this.lblSelectCategory.Location = new Point(39, 122);
            this.lblSelectCategory.Name = "lblSelectCategory";
            this.lblSelectCategory.Size = new Size(206, 13);
            this.lblSelectCategory.TabIndex = 12;
            this.lblSelectCategory.Text = "Select Document Category to associate to";
            // 
            // cboDocCategories
            // 
            this.cboDocCategories.Anchor = ((AnchorStyles)(((AnchorStyles.Top | AnchorStyles.Left) | AnchorStyles.Right)));
            this.cboDocCategories.AutoCompleteMode = AutoCompleteMode.Append;
            this.cboDocCategories.AutoCompleteSource = AutoCompleteSource.ListItems;
            this.cboDocCategories.FormattingEnabled = true;
            this.cboDocCategories.Location = new Point(22, 138);
            this.cboDocCategories.Name = "cboDocCategories";
            this.cboDocCategories.Size = new Size(241, 21);
            this.cboDocCategories.TabIndex = 2;
            // 
            // btnUpdateInvoice
            // 
            this.btnUpdateInvoice.Anchor = AnchorStyles.Bottom;
            this.btnUpdateInvoice.Location = new Point(97, 172);
            this.btnUpdateInvoice.Name = "btnUpdateInvoice";
            this.btnUpdateInvoice.Size = new Size(91, 23);
            this.btnUpdateInvoice.TabIndex = 4;
            this.btnUpdateInvoice.Text = "Update Invoice";
            this.btnUpdateInvoice.UseVisualStyleBackColor = true;
            this.btnUpdateInvoice.Click += new EventHandler(this.btnUpdateInvoice_Click);
            // 
            // btnAdvanced
            // 
            this.btnAdvanced.Anchor = AnchorStyles.Bottom;
            this.btnAdvanced.Location = new Point(78, 214);
            this.btnAdvanced.Name = "btnAdvanced";
            this.btnAdvanced.Size = new Size(128, 23);
            this.btnAdvanced.TabIndex = 5;
            this.btnAdvanced.Text = "Advanced Setting";
            this.btnAdvanced.UseVisualStyleBackColor = true;
            this.btnAdvanced.Click += new EventHandler(this.btnAdvanced_Click);
            // 
            // btnCreatePDF
            // 
            this.btnCreatePDF.Anchor = AnchorStyles.Bottom;
            this.btnCreatePDF.Location = new Point(97, 172);
            this.btnCreatePDF.Name = "btnCreatePDF";
            this.btnCreatePDF.Size = new Size(91, 23);
            this.btnCreatePDF.TabIndex = 3;
            this.btnCreatePDF.Text = "Create PDF";
            this.btnCreatePDF.UseVisualStyleBackColor = true;
            this.btnCreatePDF.Click += new EventHandler(this.btnCreatePDF_Click);
            // 
            // lblTitle
            // 
            this.lblTitle.Anchor = ((AnchorStyles)(((AnchorStyles.Top | AnchorStyles.Left) | AnchorStyles.Right)));
            this.lblTitle.BackColor = Color.Transparent;
            this.lblTitle.Font = new Font("Arial", 15.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.lblTitle.ForeColor = Color.White;
            this.lblTitle.Location = new Point(12, 13);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new Size(260, 23);
            this.lblTitle.TabIndex = 16;
            this.lblTitle.Text = "Title";
            this.lblTitle.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // PelriNor
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.BackgroundImage = ((Image)(resources.GetObject("$this.BackgroundImage")));
            this.ClientSize = new Size(284, 249);
            this.Controls.Add(this.lblTitle);
            this.Controls.Add(this.btnCreatePDF);
            this.Controls.Add(this.btnAdvanced);
            this.Controls.Add(this.btnUpdateInvoice);
            this.Controls.Add(this.cboDocCategories);
            this.Controls.Add(this.lblSelectCategory);
            this.Controls.Add(this.cboProjDescs);
            this.Controls.Add(this.lblSelectProject);
            this.Icon = ((Icon)(resources.GetObject("$this.Icon")));
            this.Name = "PelriNor";
            this.Text = "PelriNor Pro";
            this.FormClosing += new FormClosingEventHandler(this.PelriNor_FormClosing);
            this.Load += new EventHandler(this.PelriNor_Load);
            ((ISupportInitialize)(this.projectBindingSource)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
