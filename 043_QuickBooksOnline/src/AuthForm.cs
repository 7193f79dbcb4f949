/*
 * Runs the QuickBooks Online OAuth2 sign-in inside an embedded WinForms WebBrowser and exposes the
 * tokens it obtains. On load the user confirms, then the browser goes to the authorization page.
 * Each completed page load is checked for the redirect address. When the redirect arrives, its
 * query string gives the authorization code and realm id, the shared static client exchanges the
 * code for tokens, and the form closes. Callers read AccessToken, RefreshToken, QBOCompanyId and
 * Connected afterwards; Connected stays false if the user declines or the exchange throws.
 */
using QuickBooksOnline.Helpers;
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Threading;
using System.Web;
using System.Windows.Forms;
using Intuit.Ipp.OAuth2PlatformClient;

namespace QuickBooksOnline
{
    public class AuthForm : Form
    {
        private System.ComponentModel.IContainer components;
        private WebBrowser browserControl;

        /// <summary>
        /// Shared by every instance of the form. Its redirect address must match the one tested in
        /// BrowserControl_DocumentCompleted, or the redirect is never recognized.
        /// </summary>
        public static OAuth2Client auth2Client = new OAuth2Client(Constants.ClientId, Constants.ClientSecret, "https://www.pelrinor.example", Constants.Environment);

        public string QBOCompanyId { get; set; }

        public string AccessToken { get; set; }

        public string RefreshToken { get; set; }

        /// <summary>
        /// Set to true only after both tokens and the company id have been stored.
        /// </summary>
        public bool Connected { get; set; }

        public AuthForm()
        {
            InitializeComponent();
        }

        /// <summary>
        /// WinINet entry point, called only when the form closes.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("wininet.dll")]
        private static extern bool InternetSetOption(IntPtr hInternet, int dwOption, IntPtr lpBuffer, int lpdwBufferLength);

        private void AuthForm_Load(object sender, System.EventArgs e)
        {
            // Declining closes the form before any navigation, so nothing is set.
            if (MessageBox.Show(string.Format("You will have to provide authorization to connect to your QuickBooks Online company file. {0}{0}Do you want to continue?", Environment.NewLine), "Provide Authentication To QuickBooks?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                // Only the Accounting scope is requested.
                List<OidcScopes> scopes = new List<OidcScopes>() { OidcScopes.Accounting };
                string authorizationUrl = auth2Client.GetAuthorizationURL(scopes);
                browserControl.Navigate(authorizationUrl);
            }
            else
            {
                Close();
            }
        }

        private void BrowserControl_DocumentCompleted(object sender, WebBrowserDocumentCompletedEventArgs e)
        {
            // DocumentCompleted can fire once per frame. Waiting until the whole control reports
            // Complete runs the check once per finished page.
            if (browserControl.ReadyState == WebBrowserReadyState.Complete)
            {
                // Lower-casing the full URL makes the match case-insensitive, and the redirect
                // address may appear anywhere in it.
                if (e.Url.AbsoluteUri.ToLower().IndexOf("https://www.pelrinor.example") > -1)
                {
                    NameValueCollection qscoll = System.Web.HttpUtility.ParseQueryString(e.Url.Query);

                    string authorizationCode = qscoll["code"];
                    // realmId identifies the company that was authorized and is stored as
                    // QBOCompanyId.
                    string quickBooksCompanyId = qscoll["realmId"];
                    try
                    {
                        // Blocks the UI thread until the token endpoint answers.
                        var response = auth2Client.GetBearerTokenAsync(authorizationCode, new CancellationToken()).Result;
                        AccessToken = response.AccessToken;
                        RefreshToken = response.RefreshToken;
                        QBOCompanyId = quickBooksCompanyId;
                        Connected = true;
                        Close();
                        DialogResult = System.Windows.Forms.DialogResult.OK;
                    }
                    catch (Exception ex)
                    {
                        // The failure is logged and shown, and the form closes with Connected
                        // still false.
                        Utility.LogToFile("Error while exchanging request token for access token: " + ex.Message);
                        MessageBox.Show(string.Format("There was an error in the authorization. {0}{0}Error: {1}", Environment.NewLine, ex.Message));
                        Close();
                        return;
                    }
                }
            }
        }

        private void AuthForm_FormClosed(object sender, System.Windows.Forms.FormClosedEventArgs e)
        {
            // Ends the WinINet session used by WebBrowser controls in this process, so the next
            // sign-in does not reuse this session's cookies.
            const int INTERNET_OPTION_END_BROWSER_SESSION = 42;
            InternetSetOption(IntPtr.Zero, INTERNET_OPTION_END_BROWSER_SESSION, IntPtr.Zero, 0);
            browserControl.Dispose();
            Dispose();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                    components.Dispose();
            }

            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout: the browser fills the window with its context menu and script error
        /// dialogs off. The window is limited to 650–750 pixels per side with no maximize button,
        /// and the Load, DocumentCompleted and FormClosed handlers are wired here.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources =
                new System.ComponentModel.ComponentResourceManager(typeof(AuthForm));
            this.browserControl = new System.Windows.Forms.WebBrowser();
            this.SuspendLayout();
            // 
            // browserControl
            // 
            this.browserControl.Dock = System.Windows.Forms.DockStyle.Fill;
            this.browserControl.IsWebBrowserContextMenuEnabled = false;
            this.browserControl.Location = new System.Drawing.Point(0, 0);
            this.browserControl.MinimumSize = new System.Drawing.Size(20, 20);
            this.browserControl.Name = "browserControl";
            this.browserControl.ScriptErrorsSuppressed = true;
            this.browserControl.Size = new System.Drawing.Size(634, 611);
            this.browserControl.TabIndex = 0;
            this.browserControl.DocumentCompleted += new System.Windows.Forms.WebBrowserDocumentCompletedEventHandler(this.BrowserControl_DocumentCompleted);
            // 
            // AuthForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(634, 611);
            this.Controls.Add(this.browserControl);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MaximumSize = new System.Drawing.Size(750, 750);
            this.MinimumSize = new System.Drawing.Size(650, 650);
            this.Name = "AuthForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "QuickBooks Online Authorization";
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.AuthForm_FormClosed);
            this.Load += new System.EventHandler(this.AuthForm_Load);
            this.ResumeLayout(false);
        }
    }
}
