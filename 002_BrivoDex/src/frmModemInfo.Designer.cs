namespace BrivoDex
{
    partial class frmModemInfo : System.Windows.Forms.Form
    {
        private System.ComponentModel.IContainer components = null;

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
            this.lblModel = new System.Windows.Forms.Label();
            this.txtManufacturer = new System.Windows.Forms.TextBox();
            this.lblManufacturer = new System.Windows.Forms.Label();
            this.txtIMSI = new System.Windows.Forms.TextBox();
            this.lblIMSI = new System.Windows.Forms.Label();
            this.txtIMEI = new System.Windows.Forms.TextBox();
            this.lblIMEI = new System.Windows.Forms.Label();
            this.txtBatteryLevel = new System.Windows.Forms.TextBox();
            this.lblBatterLevel = new System.Windows.Forms.Label();
            this.btnClose = new System.Windows.Forms.Button();
            this.txtSMSSupported = new System.Windows.Forms.TextBox();
            this.lblSMSSupoorted = new System.Windows.Forms.Label();
            this.txtNetworkInfo = new System.Windows.Forms.TextBox();
            this.lblNetworkInfo = new System.Windows.Forms.Label();
            this.txtSignalStrength = new System.Windows.Forms.TextBox();
            this.grpInfo = new System.Windows.Forms.GroupBox();
            this.lblSignalStrength = new System.Windows.Forms.Label();
            this.txtFirmware = new System.Windows.Forms.TextBox();
            this.lblFirmware = new System.Windows.Forms.Label();
            this.txtModel = new System.Windows.Forms.TextBox();
            this.grpInfo.SuspendLayout();
            this.SuspendLayout();
            // 
            // lblModel
            // 
            this.lblModel.AutoSize = true;
            this.lblModel.Location = new System.Drawing.Point(6, 133);
            this.lblModel.Name = "lblModel";
            this.lblModel.Size = new System.Drawing.Size(39, 13);
            this.lblModel.TabIndex = 30;
            this.lblModel.Text = "Model:";
            this.lblModel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // txtManufacturer
            // 
            this.txtManufacturer.Location = new System.Drawing.Point(97, 104);
            this.txtManufacturer.Name = "txtManufacturer";
            this.txtManufacturer.Size = new System.Drawing.Size(166, 20);
            this.txtManufacturer.TabIndex = 3;
            // 
            // lblManufacturer
            // 
            this.lblManufacturer.AutoSize = true;
            this.lblManufacturer.Location = new System.Drawing.Point(6, 107);
            this.lblManufacturer.Name = "lblManufacturer";
            this.lblManufacturer.Size = new System.Drawing.Size(73, 13);
            this.lblManufacturer.TabIndex = 28;
            this.lblManufacturer.Text = "Manufacturer:";
            this.lblManufacturer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // txtIMSI
            // 
            this.txtIMSI.Location = new System.Drawing.Point(97, 78);
            this.txtIMSI.Name = "txtIMSI";
            this.txtIMSI.Size = new System.Drawing.Size(166, 20);
            this.txtIMSI.TabIndex = 2;
            // 
            // lblIMSI
            // 
            this.lblIMSI.AutoSize = true;
            this.lblIMSI.Location = new System.Drawing.Point(6, 81);
            this.lblIMSI.Name = "lblIMSI";
            this.lblIMSI.Size = new System.Drawing.Size(32, 13);
            this.lblIMSI.TabIndex = 26;
            this.lblIMSI.Text = "IMSI:";
            this.lblIMSI.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // txtIMEI
            // 
            this.txtIMEI.Location = new System.Drawing.Point(97, 52);
            this.txtIMEI.Name = "txtIMEI";
            this.txtIMEI.Size = new System.Drawing.Size(166, 20);
            this.txtIMEI.TabIndex = 1;
            // 
            // lblIMEI
            // 
            this.lblIMEI.AutoSize = true;
            this.lblIMEI.Location = new System.Drawing.Point(6, 55);
            this.lblIMEI.Name = "lblIMEI";
            this.lblIMEI.Size = new System.Drawing.Size(32, 13);
            this.lblIMEI.TabIndex = 24;
            this.lblIMEI.Text = "IMEI:";
            this.lblIMEI.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // txtBatteryLevel
            // 
            this.txtBatteryLevel.Location = new System.Drawing.Point(97, 26);
            this.txtBatteryLevel.Name = "txtBatteryLevel";
            this.txtBatteryLevel.Size = new System.Drawing.Size(166, 20);
            this.txtBatteryLevel.TabIndex = 0;
            // 
            // lblBatterLevel
            // 
            this.lblBatterLevel.AutoSize = true;
            this.lblBatterLevel.Location = new System.Drawing.Point(6, 29);
            this.lblBatterLevel.Name = "lblBatterLevel";
            this.lblBatterLevel.Size = new System.Drawing.Size(72, 13);
            this.lblBatterLevel.TabIndex = 22;
            this.lblBatterLevel.Text = "Battery Level:";
            this.lblBatterLevel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // btnClose
            // 
            this.btnClose.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.btnClose.Location = new System.Drawing.Point(188, 271);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.TabIndex = 9;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // txtSMSSupported
            // 
            this.txtSMSSupported.Location = new System.Drawing.Point(97, 234);
            this.txtSMSSupported.Name = "txtSMSSupported";
            this.txtSMSSupported.Size = new System.Drawing.Size(166, 20);
            this.txtSMSSupported.TabIndex = 8;
            // 
            // lblSMSSupoorted
            // 
            this.lblSMSSupoorted.AutoSize = true;
            this.lblSMSSupoorted.Location = new System.Drawing.Point(6, 237);
            this.lblSMSSupoorted.Name = "lblSMSSupoorted";
            this.lblSMSSupoorted.Size = new System.Drawing.Size(85, 13);
            this.lblSMSSupoorted.TabIndex = 38;
            this.lblSMSSupoorted.Text = "SMS Supported:";
            this.lblSMSSupoorted.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // txtNetworkInfo
            // 
            this.txtNetworkInfo.Location = new System.Drawing.Point(97, 208);
            this.txtNetworkInfo.Name = "txtNetworkInfo";
            this.txtNetworkInfo.Size = new System.Drawing.Size(166, 20);
            this.txtNetworkInfo.TabIndex = 7;
            // 
            // lblNetworkInfo
            // 
            this.lblNetworkInfo.AutoSize = true;
            this.lblNetworkInfo.Location = new System.Drawing.Point(6, 211);
            this.lblNetworkInfo.Name = "lblNetworkInfo";
            this.lblNetworkInfo.Size = new System.Drawing.Size(71, 13);
            this.lblNetworkInfo.TabIndex = 36;
            this.lblNetworkInfo.Text = "Network Info:";
            this.lblNetworkInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // txtSignalStrength
            // 
            this.txtSignalStrength.Location = new System.Drawing.Point(97, 182);
            this.txtSignalStrength.Name = "txtSignalStrength";
            this.txtSignalStrength.Size = new System.Drawing.Size(166, 20);
            this.txtSignalStrength.TabIndex = 6;
            // 
            // grpInfo
            // 
            this.grpInfo.Controls.Add(this.txtSMSSupported);
            this.grpInfo.Controls.Add(this.lblSMSSupoorted);
            this.grpInfo.Controls.Add(this.txtNetworkInfo);
            this.grpInfo.Controls.Add(this.lblNetworkInfo);
            this.grpInfo.Controls.Add(this.txtSignalStrength);
            this.grpInfo.Controls.Add(this.lblSignalStrength);
            this.grpInfo.Controls.Add(this.txtFirmware);
            this.grpInfo.Controls.Add(this.lblFirmware);
            this.grpInfo.Controls.Add(this.txtModel);
            this.grpInfo.Controls.Add(this.lblModel);
            this.grpInfo.Controls.Add(this.txtManufacturer);
            this.grpInfo.Controls.Add(this.lblManufacturer);
            this.grpInfo.Controls.Add(this.txtIMSI);
            this.grpInfo.Controls.Add(this.lblIMSI);
            this.grpInfo.Controls.Add(this.txtIMEI);
            this.grpInfo.Controls.Add(this.lblIMEI);
            this.grpInfo.Controls.Add(this.txtBatteryLevel);
            this.grpInfo.Controls.Add(this.lblBatterLevel);
            this.grpInfo.Controls.Add(this.btnClose);
            this.grpInfo.Location = new System.Drawing.Point(12, 12);
            this.grpInfo.Name = "grpInfo";
            this.grpInfo.Size = new System.Drawing.Size(278, 309);
            this.grpInfo.TabIndex = 1;
            this.grpInfo.TabStop = false;
            this.grpInfo.Text = "Modem Information";
            // 
            // lblSignalStrength
            // 
            this.lblSignalStrength.AutoSize = true;
            this.lblSignalStrength.Location = new System.Drawing.Point(6, 185);
            this.lblSignalStrength.Name = "lblSignalStrength";
            this.lblSignalStrength.Size = new System.Drawing.Size(82, 13);
            this.lblSignalStrength.TabIndex = 34;
            this.lblSignalStrength.Text = "Signal Strength:";
            this.lblSignalStrength.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // txtFirmware
            // 
            this.txtFirmware.Location = new System.Drawing.Point(97, 156);
            this.txtFirmware.Name = "txtFirmware";
            this.txtFirmware.Size = new System.Drawing.Size(166, 20);
            this.txtFirmware.TabIndex = 5;
            // 
            // lblFirmware
            // 
            this.lblFirmware.AutoSize = true;
            this.lblFirmware.Location = new System.Drawing.Point(6, 159);
            this.lblFirmware.Name = "lblFirmware";
            this.lblFirmware.Size = new System.Drawing.Size(52, 13);
            this.lblFirmware.TabIndex = 32;
            this.lblFirmware.Text = "Firmware:";
            this.lblFirmware.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // txtModel
            // 
            this.txtModel.Location = new System.Drawing.Point(97, 130);
            this.txtModel.Name = "txtModel";
            this.txtModel.Size = new System.Drawing.Size(166, 20);
            this.txtModel.TabIndex = 4;
            // 
            // frmModemInfo
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(302, 333);
            this.ControlBox = false;
            this.Controls.Add(this.grpInfo);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmModemInfo";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Modem Information";
            this.grpInfo.ResumeLayout(false);
            this.grpInfo.PerformLayout();
            this.ResumeLayout(false);
        }

        internal System.Windows.Forms.Label lblModel;
        internal System.Windows.Forms.TextBox txtManufacturer;
        internal System.Windows.Forms.Label lblManufacturer;
        internal System.Windows.Forms.TextBox txtIMSI;
        internal System.Windows.Forms.Label lblIMSI;
        internal System.Windows.Forms.TextBox txtIMEI;
        internal System.Windows.Forms.Label lblIMEI;
        internal System.Windows.Forms.TextBox txtBatteryLevel;
        internal System.Windows.Forms.Label lblBatterLevel;
        internal System.Windows.Forms.Button btnClose;
        internal System.Windows.Forms.TextBox txtSMSSupported;
        internal System.Windows.Forms.Label lblSMSSupoorted;
        internal System.Windows.Forms.TextBox txtNetworkInfo;
        internal System.Windows.Forms.Label lblNetworkInfo;
        internal System.Windows.Forms.TextBox txtSignalStrength;
        internal System.Windows.Forms.GroupBox grpInfo;
        internal System.Windows.Forms.Label lblSignalStrength;
        internal System.Windows.Forms.TextBox txtFirmware;
        internal System.Windows.Forms.Label lblFirmware;
        internal System.Windows.Forms.TextBox txtModel;
    }
}
