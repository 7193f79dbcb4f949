/*
 * A COM-registered plug-in that the host program loads through IProfilePlugIn. AppOpen adds a
 * "PelriNor" entry under the Options menu with four sub-items. ExecuteAction later receives the
 * IDs of those sub-items. For each action it creates a fresh ProfileServices, opens the matching
 * form or runs updateClient when a client file is open, then drops the reference and forces a
 * garbage collection. Most other interface members are empty or return fixed defaults.
 */
using System;
using System.Runtime.InteropServices;
using profile;
using pfInterop;
using System.Windows.Forms;
using ProFilePlugIn;

namespace ProFilePlugin
{
    /// <summary>
    /// The fixed Guid gives the class a stable COM identity, and ClassInterfaceType.None exposes
    /// only the interface members to COM callers.
    /// </summary>
    [Guid("1368EC7B-FBBD-459B-A84C-F866A256D522")]
    [ClassInterface(ClassInterfaceType.None)]
    public class PelriNorPlugIn : IProfilePlugIn
    {
        #region IProfilePlugIn Members
        
        //Instance of the ProfileServices object we are creating.
        private ProfileServices pfServices;


        //Methods which tell Profile what events should be fired (Ex. AppIdle, AppClose, AppCloseQuery)
        public void AppClose() { }
        public void AppCloseQuery(ref bool CanClose){ }
        public void AppIdle(){ }
        public void AppOpen(ref bool ShowQuickStart, ref bool Continue) 
        {
            pfServices = new ProfileServices();
            try
            {
                pfServices.get_MenuItem("FilePrintPDFItem");
                IProfileMenu AMenu = pfServices.get_MenuItem("OptionsMenu");
                // The IDs given to AddSubItem are the strings that ExecuteAction switches on, so
                // renaming one needs the matching case renamed too.
                IProfileMenu TheICSMenu = AMenu.Insert("PelriNorMenu", true);
                TheICSMenu.Caption = "PelriNor";
                IProfileMenu TheMenu = TheICSMenu.AddSubItem("SendPDF");
                TheMenu.Caption = "Send PDF";
                IProfileMenu Inv = TheICSMenu.AddSubItem("SendInvoice");
                Inv.Caption = "Send Invoice";
                IProfileMenu Inv1 = TheICSMenu.AddSubItem("UpdateClient");
                Inv1.Caption = "Add/Update Client";
                IProfileMenu Inv2 = TheICSMenu.AddSubItem("CreateTimeCard");
                Inv2.Caption = "Create Time Card";
                // Clearing the field and collecting keeps no services object alive between host
                // calls; ExecuteAction creates its own each time.
                pfServices = null;
                GC.Collect();
            }
            catch (Exception e)
            {
                // On failure only the stack trace is shown, and the reference is released just as
                // on success.
                MessageBox.Show(e.StackTrace);
                pfServices = null;
                GC.Collect();
            }
        }

        
        public void ClientNotification(IProfileClient ProFileClient, string FileName, string ClientID, int Action, ref int Response){ }
        public void ExecuteAction(String AActionID, ref Boolean Handled)
        {
            // A fresh services object per action means CurrentClient reflects whichever client
            // file is open when the menu item is chosen.
            pfServices = new ProfileServices();
            switch (AActionID)
            {
                case "SendPDF":
                    {
                        if (pfServices.CurrentClient != null)
                        {
                            // The PDF and Invoice actions open the same form, differing only in
                            // the formType passed in.
                            PelriNor ot = new PelriNor(pfServices, PelriNor.formType.PDF);
                            ot.ShowDialog();
                            ot.Dispose();

                        }
                        else
                        {
                            MessageBox.Show("Please open a client file in order to use this option.");
                        }
                        break;
                    }
                case "SendInvoice":
                    {
                        if (pfServices.CurrentClient != null)
                        {
                            PelriNor ot = new PelriNor(pfServices, PelriNor.formType.Invoice);
                            ot.ShowDialog();
                            ot.Dispose();
                        }
                        else
                        {
                            MessageBox.Show("Please open a client file in order to use this option.");
                        }
                        break;
                    }
                case "UpdateClient":
                    {
                        if (pfServices.CurrentClient != null)
                        {
                            // updateClient reads the pfServices field, so it must run before the
                            // cleanup below clears it.
                            updateClient();
                        }
                        else
                        {
                            MessageBox.Show("Please open a client file in order to use this option.");
                        }
                        break;
                    }
                case "CreateTimeCard":
                    {
                        if (pfServices.CurrentClient != null)
                        {
                            CreateTimeCard ot = new CreateTimeCard(pfServices);
                            ot.ShowDialog();
                            ot.Dispose();
                        }
                        else
                        {
                            MessageBox.Show("Please open a client file in order to use this option.");
                        }
                        break;
                    }
            }
            // Unrecognised action IDs match no case and reach only this cleanup; Handled is left
            // unchanged on every path.
            pfServices = null;
            GC.Collect();
        }
        
        
        public void FieldChangeNotification(IProfileClient ProFileClient, Int32 UniqueID) { }
        public Int32 GetAboutBoxBitmap() { return 0; }
        public void GetEncryptionType(ref Int32 EncryptionType) { }
        public void GetLicenseCode(ref String LicenseCode) { }
        public void GetLicenseName(ref String LicenseName) { }
        public IProfileDialog GetProfileDialog() { return null; }
        public Int32 GetSplashBitmap() { return 0; }
        public void Initialize() { }
        /// <summary>
        /// Always reports success with an empty error text.
        /// </summary>
        public bool RTUNotification(IProfileClient ProFileClient, Int32 RTUType, out string AError)
        {
            AError = "";
            return true;
        }
        #endregion



        /// <summary>
        /// Calls PelriNorField.updateClient first with true as its second argument, and reports a
        /// true result as an update. If that returns false, it retries with false and reports a
        /// true result as an add. If both return false, it reports failure. It depends on
        /// pfServices having been set by ExecuteAction.
        /// </summary>
        private void updateClient()
        {
            if (PelriNorField.updateClient(pfServices.CurrentClient.ProFileFile.FileName, true, 0, 0, true, false, 0))
            {
                MessageBox.Show("Updated client successfully!");
            }
            else if (PelriNorField.updateClient(pfServices.CurrentClient.ProFileFile.FileName, false, 0, 0, true, false, 0))
            {
                MessageBox.Show("Added client successfully!");
            }
            else
            {
                MessageBox.Show("Add/Update failed");
            }
        }
    }

}
