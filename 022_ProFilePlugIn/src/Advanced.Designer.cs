namespace ProFilePlugIn
{
    partial class Advanced
    {
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Button btnFindPDF;
        private System.Windows.Forms.TextBox txtPDFLocation;
        private System.Windows.Forms.Label lblFindPDF;
        private System.Windows.Forms.Button btnSendPDF;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Advanced));
            this.btnFindPDF = new System.Windows.Forms.Button();
            this.txtPDFLocation = new System.Windows.Forms.TextBox();
            this.lblFindPDF = new System.Windows.Forms.Label();
            this.btnSendPDF = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // btnFindPDF
            // 
            this.btnFindPDF.Location = new System.Drawing.Point(246, 67);
            this.btnFindPDF.Name = "btnFindPDF";
            this.btnFindPDF.Size = new System.Drawing.Size(26, 23);
            this.btnFindPDF.TabIndex = 2;
            this.btnFindPDF.Text = "...";
            this.btnFindPDF.UseVisualStyleBackColor = true;
            this.btnFindPDF.Click += new System.EventHandler(this.btnFindPDF_Click);
            // 
            // txtPDFLocation
            // 
            this.txtPDFLocation.Location = new System.Drawing.Point(12, 67);
            this.txtPDFLocation.Name = "txtPDFLocation";
            this.txtPDFLocation.Size = new System.Drawing.Size(228, 20);
            this.txtPDFLocation.TabIndex = 1;
            // 
            // lblFindPDF
            // 
            this.lblFindPDF.AutoSize = true;
            this.lblFindPDF.Location = new System.Drawing.Point(40, 50);
            this.lblFindPDF.Name = "lblFindPDF";
            this.lblFindPDF.Size = new System.Drawing.Size(204, 13);
            this.lblFindPDF.TabIndex = 10;
            this.lblFindPDF.Text = "Send already created PDF to PelriNor";
            // 
            // btnSendPDF
            // 
            this.btnSendPDF.Location = new System.Drawing.Point(105, 93);
            this.btnSendPDF.Name = "btnSendPDF";
            this.btnSendPDF.Size = new System.Drawing.Size(75, 23);
            this.btnSendPDF.TabIndex = 3;
            this.btnSendPDF.Text = "Send PDF";
            this.btnSendPDF.UseVisualStyleBackColor = true;
            this.btnSendPDF.Click += new System.EventHandler(this.btnSendPDF_Click);
            // 
            // Advanced
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(284, 137);
            this.Controls.Add(this.btnFindPDF);
            this.Controls.Add(this.txtPDFLocation);
            this.Controls.Add(this.lblFindPDF);
            this.Controls.Add(this.btnSendPDF);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "Advanced";
            this.Text = "Advanced";
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
