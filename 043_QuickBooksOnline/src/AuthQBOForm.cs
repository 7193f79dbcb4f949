/*
 * Performs the same QuickBooks Online OAuth2 sign-in as AuthForm, but uses a WebView2 control.
 * That control starts asynchronously and keeps its profile in a temp folder. The constructor
 * starts WebView2 initialization without waiting for it, so Load either navigates at once or
 * defers navigation until initialization succeeds. Each successful navigation is checked for the
 * redirect address. A denied consent closes the form. Otherwise the code is exchanged for tokens
 * through the shared static client, and the tokens, realm id and Connected flag are exposed for
 * the caller once the form closes.
 */
using Microsoft.Web.WebView2.Core;
using QuickBooksOnline.Helpers;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using Intuit.Ipp.OAuth2PlatformClient;

namespace QuickBooksOnline
{
    public class AuthQBOForm : Form
    {
        private System.ComponentModel.IContainer components;
        private Microsoft.Web.WebView2.WinForms.WebView2 web;

        /// <summary>
        /// Static and shared by all instances; the redirect address must equal the one matched in
        /// Web_NavigationCompleted.
        /// </summary>
        public static OAuth2Client auth2Client = new OAuth2Client(Constants.ClientId, Constants.ClientSecret, "https://www.pelrinor.example", Constants.Environment);

        public string QBOCompanyId { get; set; }

        public string AccessToken { get; set; }

        public string RefreshToken { get; set; }

        /// <summary>
        /// True only after a successful token exchange.
        /// </summary>
        public bool Connected { get; set; }

        public AuthQBOForm()
        {
            InitializeComponent();
            // Not awaited: the constructor returns before CoreWebView2 exists, which is why
            // AuthQBOForm_Load checks for it.
            InitializeWebView2Async();
        }

        private async void InitializeWebView2Async()
        {
            // User data folder for WebView2, for example %TEMP%\PelriNor\WebView. Cookies and
            // cache stay there between sessions.
            string tempDocumentsExcelPath = Path.Combine(Path.GetTempPath(), @"PelriNor\WebView");
            // A null browser folder makes WebView2 use the installed runtime.
            var env = await CoreWebView2Environment.CreateAsync(null, tempDocumentsExcelPath);
            // On completion CoreWebView2 becomes non-null and CoreWebView2InitializationCompleted
            // fires.
            await web.EnsureCoreWebView2Async(env);
        }

        private void AuthQBOForm_Load(object sender, System.EventArgs e)
        {
            if (MessageBox.Show(string.Format("You will have to provide authorization to connect to your QuickBooks Online company file. {0}{0}Do you want to continue?", Environment.NewLine), "Provide Authentication To QuickBooks?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                List<OidcScopes> scopes = new List<Intuit.Ipp.OAuth2PlatformClient.OidcScopes>() { OidcScopes.Accounting };
                string authorizationUrl = auth2Client.GetAuthorizationURL(scopes);
                // If initialization is still pending, navigation is queued on the completion
                // event. It is skipped when initialization fails, which leaves the page blank.
                if (web.CoreWebView2 != null)
                    web.CoreWebView2.Navigate(authorizationUrl);
                else
                    web.CoreWebView2InitializationCompleted += (s, args) => { if (args.IsSuccess) web.CoreWebView2.Navigate(authorizationUrl); };
            }
            else
            {
                // Declining closes the form without navigating, so Connected stays false.
                Close();
            }
        }

        private void Web_NavigationCompleted(object sender, CoreWebView2NavigationCompletedEventArgs e)
        {
            // Failed navigations are ignored. The cast gives the control whose Source holds the
            // address that was reached.
            if (e.IsSuccess && sender is Microsoft.Web.WebView2.WinForms.WebView2 webView)
            {
                // Case-insensitive check for the redirect address anywhere in the current URL.
                if (webView.Source.AbsoluteUri.ToLower().IndexOf("https://www.pelrinor.example") > -1)
                {
                    var qscoll = System.Web.HttpUtility.ParseQueryString(webView.Source.Query);

                    // Any error value other than access_denied falls through to the code exchange
                    // below.
                    var error = qscoll["error"];
                    if (error != null && error == "access_denied")
                    {
                        MessageBox.Show(string.Format("The access to QuickBooks Online was denied."));
                        this.Close();
                        return;
                    }

                    try
                    {
                        string authorizationCode = qscoll["code"];
                        string quickBooksCompanyId = qscoll["realmId"];
                                
                        // Waits synchronously on the UI thread for the token response.
                        var response = auth2Client.GetBearerTokenAsync(authorizationCode, new CancellationToken()).Result;
                        AccessToken = response.AccessToken;
                        RefreshToken = response.RefreshToken;
                        QBOCompanyId = quickBooksCompanyId;
                        Connected = true;
                        Close();
                        // Only this path sets DialogResult to OK.
                        DialogResult = System.Windows.Forms.DialogResult.OK;
                    }
                    catch (Exception ex) {
                        
                        Utility.LogToFile("Error while exchanging request token for access token: " + ex.Message);
                        MessageBox.Show(string.Format("There was an error in the authorization. {0}{0}Error: {1}", Environment.NewLine, ex.Message));
                        // Closing without setting DialogResult leaves a modal caller with Cancel.
                        this.Close();
                    }
                }
            }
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
        /// Designer layout: the WebView2 fills a 685×858 window centred on screen, with its
        /// NavigationCompleted and the form's Load handler wired here.
        /// </summary>
        private void InitializeComponent()
        {
            this.web = new Microsoft.Web.WebView2.WinForms.WebView2();
            this.SuspendLayout();
            // 
            // web
            // 
            this.web.CreationProperties = null;
            this.web.Dock = System.Windows.Forms.DockStyle.Fill;
            this.web.Location = new System.Drawing.Point(0, 0);
            this.web.Name = "web";
            this.web.Size = new System.Drawing.Size(685, 858);
            this.web.TabIndex = 0;
            this.web.ZoomFactor = 1D;
            this.web.NavigationCompleted += new System.EventHandler<Microsoft.Web.WebView2.Core.CoreWebView2NavigationCompletedEventArgs>(this.Web_NavigationCompleted);
            // 
            // AuthQBOForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(685, 858);
            this.Controls.Add(this.web);
            this.Name = "AuthQBOForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "AuthQBOForm";
            this.Load += new System.EventHandler(this.AuthQBOForm_Load);
            this.ResumeLayout(false);

        }
    }
}
