/*
 * Lets the user read, delete and clear SMS messages through the shared object frmMain.objSMS,
 * listing them in lvInbox. Each action sets properties or calls methods on that object, then
 * checks ErrorNo and shows ErrorDescription when it is non-zero. A read picks SIM ("SM") or phone
 * ("ME") memory, copies the merge setting, reads, then fills the list by 1-based message index. An
 * optional timer repeats the read, and mblnTimerEnabled records whether it is on so delete and
 * clear can pause and resume it.
 */
using System;
using System.Windows.Forms;

namespace BrivoDex
{
    public partial class frmReadSMS
    {
        /// <summary>
        /// True while the periodic read is switched on; delete and clear use it to decide whether
        /// to stop and restart the timer.
        /// </summary>
        private bool mblnTimerEnabled;

        public frmReadSMS()
        {
            InitializeComponent();
        }

        private void frmReadSMS_Load(object sender, EventArgs e)
        {
            mblnTimerEnabled = false;
            // The merge box starts out matching the shared object's current setting.
            chkInboxConcatenate.Checked = frmMain.objSMS.InboxConcatenate;
            // Item order matters: index 0 maps to "SM" and index 1 to "ME" in btnReadSMS_Click.
            cboMsgMemory.Items.Add("SIM Memory");
            cboMsgMemory.Items.Add("Phone Memory");
            cboMsgMemory.SelectedIndex = 0;
        }

        private void btnReadSMS_Click(object sender, EventArgs e)
        {
            // The form is disabled during the read so no second action can start; each exit path
            // below re-enables it and restores the cursor.
            this.Enabled = false;
            this.Cursor = Cursors.WaitCursor;
            switch (cboMsgMemory.SelectedIndex)
            {
                case 0:
                    frmMain.objSMS.InboxMemory = "SM";
                    break;
                case 1:
                    frmMain.objSMS.InboxMemory = "ME";
                    break;
            }
            // Setting InboxMemory can itself fail, so the error is checked before any read.
            if (frmMain.objSMS.ErrorNo != 0)
            {
                MessageBox.Show(frmMain.objSMS.ErrorDescription, "LC SMS CS DEMO", MessageBoxButtons.OK, MessageBoxIcon.Information);
                this.Enabled = true;
                this.Cursor = Cursors.Default;
                return;
            }
            frmMain.objSMS.InboxConcatenate = chkInboxConcatenate.Checked;
            frmMain.objSMS.ReadInbox(4);
            if (frmMain.objSMS.ErrorNo != 0)
            {
                MessageBox.Show(frmMain.objSMS.ErrorDescription, "LC SMS CS DEMO", MessageBoxButtons.OK, MessageBoxIcon.Information);
                this.Enabled = true;
                this.Cursor = Cursors.Default;
                return;
            }
            // An empty inbox only shows a notice and leaves the previous rows in the list.
            if (frmMain.objSMS.InboxCount > 0)
            {
                DisplayMessages();
            }
            else
            {
                MessageBox.Show("No Messages found.", "LC SMS CS DEMO", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            this.Enabled = true;
            this.Cursor = Cursors.Default;
        }

        private void btnDeleteSMS_Click(object sender, EventArgs e)
        {
            this.Enabled = false;
            int i;

            if (mblnTimerEnabled)
            {
                tmrReadInbox.Enabled = false;
            }
            // List rows are 0-based while InboxDelete takes 1-based indexes, so row i-1 is message
            // i; a failed delete is reported and the loop goes on.
            for (i = 1; i <= lvInbox.Items.Count; i++)
            {
                if (lvInbox.Items[i - 1].Checked)
                {
                    frmMain.objSMS.InboxDelete(i);
                    if (frmMain.objSMS.ErrorNo != 0)
                    {
                        MessageBox.Show("Message " + i + " could not be deleted.\r\nReason: " + frmMain.objSMS.ErrorDescription, "LC SMS CS DEMO", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    }
                }
            }
            MessageBox.Show("Deletion of message(s) from Inbox memory completed.", "LC SMS CS DEMO", MessageBoxButtons.OK, MessageBoxIcon.Information);
            // Rebuilds the list from the object's current inbox data; no ReadInbox call happens
            // here.
            DisplayMessages();
            if (mblnTimerEnabled)
            {
                tmrReadInbox.Enabled = true;
            }
            this.Enabled = true;
        }

        private void btnClear_Click(object sender, System.EventArgs e)
        {
            this.Enabled = false;
            if (mblnTimerEnabled)
            {
                tmrReadInbox.Enabled = false;
            }
            frmMain.objSMS.InboxClear();
            if (frmMain.objSMS.ErrorNo == 0)
            {
                MessageBox.Show("Successfully deleted all messages from Inbox memory.", "LC SMS CS DEMO", MessageBoxButtons.OK, MessageBoxIcon.Information);
                // The list is emptied only when the clear succeeded.
                lvInbox.Items.Clear();
            }
            else
            {
                MessageBox.Show(frmMain.objSMS.ErrorDescription, "LC SMS CS DEMO", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            this.Enabled = true;
            if (mblnTimerEnabled)
            {
                tmrReadInbox.Enabled = true;
            }
        }

        /// <summary>
        /// Rebuilds lvInbox from scratch: message i (1 to InboxCount) becomes row i-1 with index,
        /// text from the indexer, phone, time, SMSC and part info in header order; an InboxCount of
        /// 0 leaves it empty.
        /// </summary>
        private void DisplayMessages()
        {
            lvInbox.Items.Clear();
            for (int i = 1; i <= frmMain.objSMS.InboxCount; i++)
            {
               lvInbox.Items.Add(i.ToString());
               lvInbox.Items[i - 1].SubItems.Add(frmMain.objSMS[i]);
               lvInbox.Items[i - 1].SubItems.Add(frmMain.objSMS.get_InboxPhone(i));
               lvInbox.Items[i - 1].SubItems.Add(frmMain.objSMS.get_InboxTime(i));
               lvInbox.Items[i - 1].SubItems.Add(frmMain.objSMS.get_InboxSMSC(i));
               lvInbox.Items[i - 1].SubItems.Add(frmMain.objSMS.get_InboxPart(i));
            }
        }

        /// <summary>
        /// The timer is stopped while the read runs so ticks cannot pile up, and it is restarted
        /// even after a failed read; no messages clears the list, unlike the Read button.
        /// </summary>
        private void tmrReadInbox_Tick(object sender, System.EventArgs e)
        {
            tmrReadInbox.Enabled = false;
            this.Enabled = false;
            this.Cursor = Cursors.WaitCursor;
            frmMain.objSMS.InboxConcatenate = chkInboxConcatenate.Checked;
            frmMain.objSMS.ReadInbox(4);
            if (frmMain.objSMS.ErrorNo == 0)
            {
                if (frmMain.objSMS.InboxCount > 0)
                {
                    DisplayMessages();
                }
                else
                {
                    lvInbox.Items.Clear();
                }
            }
            else
            {
                MessageBox.Show(frmMain.objSMS.ErrorDescription);
            }
            this.Enabled = true;
            tmrReadInbox.Enabled = true;
            this.Cursor = Cursors.Default;
        }

        private void chkInboxTimer_CheckedChanged(object sender, System.EventArgs e)
        {
            if (chkInboxTimer.Checked)
            {
                // Seconds to milliseconds, e.g. "5" gives 5000. Text that is not a whole number
                // of seconds from 1 up is rejected and the box is unticked again.
                int intInterval;
                if (!frmMain.TryGetTimerInterval(txtInterval.Text, out intInterval))
                {
                    chkInboxTimer.Checked = false;
                    return;
                }
                tmrReadInbox.Interval = intInterval;
                tmrReadInbox.Enabled = true;
                mblnTimerEnabled = true;
            }
            else
            {
                // With the flag cleared, delete and clear no longer restart the timer.
                tmrReadInbox.Enabled = false;
                mblnTimerEnabled = false;
            }
        }
    }
}
