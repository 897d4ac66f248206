/*
 * Shows modem details; Close re-enables the caller's main form, then closes this dialog.
 */
using System;
using System.Windows.Forms;

namespace BrivoDex
{
    public partial class frmModemInfo
    {
        public frmModemInfo()
        {
            InitializeComponent();
        }
        /// <summary>
        /// Set by the opener before Close is clicked.
        /// </summary>
        public frmMain frmMain;

        private void btnClose_Click(object sender, System.EventArgs e)
        {
            this.frmMain.Enabled = true;
            this.Close();
        }
    }
}
