/*
 * Lets the user pick an existing file and pass it to the PelriNorField object's addDocument, along
 * with the year, project and document category the caller supplied. The constructor only stores
 * that context. The browse button fills the path box. The send button checks for an open client, a
 * path and a nonzero contact id, in that order, before sending and closing the form.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using profile;
using pfInterop;

namespace ProFilePlugIn
{
    public partial class Advanced : Form
    {
        private ProfileServices pfServices;
        private PelriNorField ot;
        private List<PelriNorField.OTProjects> projDescs;
        private int conId, projDescIndex, y;
        private string docCat;
        
        //Constructor
        public Advanced(ProfileServices services, int contactId, int year, List<PelriNorField.OTProjects> pds, PelriNorField otf, int projectDescriptionIndex, string documentCategory)
        {
            InitializeComponent();
            pfServices = services;
            conId = contactId;
            y = year;
            projDescs = pds;
            ot = otf;
            projDescIndex = projectDescriptionIndex;
            docCat = documentCategory;
        }

        /// <summary>
        /// A new dialog is made on each click, so cancelling it leaves FileName empty. That clears
        /// the box, and a later send stops at the "No file selected" check.
        /// </summary>
        private void btnFindPDF_Click(object sender, EventArgs e)
        {
            OpenFileDialog fd = new OpenFileDialog();
            fd.ShowDialog();
            txtPDFLocation.Text = fd.FileName;
            fd.Dispose();
        }

        private void btnSendPDF_Click(object sender, EventArgs e)
        {
            if (pfServices.CurrentClient == null)
            {
                MessageBox.Show("There is no open client flie, please open a client file before creating a document for PelriNor Pro.");
            }
            else if (txtPDFLocation.Text == "")
            {
                MessageBox.Show("No file selected");
            }
            else if (conId == 0)
            {
                MessageBox.Show("You need to sync this client to PelriNor Pro before sending a document for PelriNor Pro.");
            }
            else
            {
                int projId = 0;
                // An index of -1 means no project was chosen, so 0 is sent; an index of 2 would
                // send projDescs[2].ID.
                if (projDescIndex > -1)
                {
                    projId = projDescs[projDescIndex].ID;
                }
                // The type argument is the path's last three characters, so "C:\docs\report.pdf"
                // gives "pdf".
                ot.addDocument(txtPDFLocation.Text, txtPDFLocation.Text.Substring(txtPDFLocation.Text.Length - 3), y, projId, docCat);
                MessageBox.Show("Done");
                pfServices = null;
                GC.Collect();
                this.Close();
            }
        }

    }

}
