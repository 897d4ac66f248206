/*
 * Lets the user pick a phonebook or call-list memory, read it through the shared frmMain.objSMS
 * object and show each entry's position, name and phone in lvPhonebook. A read runs when the Read
 * button is clicked, or on each tmrReadPB tick while chkPBTimer is ticked. Both paths map the
 * combo index to a two-letter memory code, set PhoneBookMemory, check ErrorNo, call ReadPhoneBook,
 * check ErrorNo again and then fill the list through DisplayPhoneBook. The form is disabled with a
 * wait cursor during a read and re-enabled on each return path.
 */
using System;
using System.Windows.Forms;

namespace BrivoDex
{
    public partial class frmReadPhoneBook : Form
    {
        public frmReadPhoneBook()
        {
            InitializeComponent();

        }

        private void frmReadPhoneBook_Load(object sender, EventArgs e)
        {
            // Item order sets SelectedIndex, which both switches turn into a memory code; index 2
            // (Dialled Calls) becomes "DC", so reordering these lines without the switches would
            // read the wrong memory.
            cboPBMemory.Items.Add("SIM Contacts");
            cboPBMemory.Items.Add("Phone Memory Contacts");
            cboPBMemory.Items.Add("Dialled Calls");
            cboPBMemory.Items.Add("Received Calls");
            cboPBMemory.Items.Add("Missed Calls");
            // Selecting the first item up front means the switches always see an index from 0 to
            // 4.
            cboPBMemory.SelectedIndex = 0;
        }

        private void btnReadPhonebook_Click(object sender, EventArgs e)
        {
            // Disabling the form blocks a second click or a combo change while the read runs; each
            // return below turns it back on.
            this.Enabled = false;
            this.Cursor = Cursors.WaitCursor;
            switch (cboPBMemory.SelectedIndex)
            {
                case 0: frmMain.objSMS.PhoneBookMemory = "SM"; break;
                case 1: frmMain.objSMS.PhoneBookMemory = "ME"; break;
                case 2: frmMain.objSMS.PhoneBookMemory = "DC"; break;
                case 3: frmMain.objSMS.PhoneBookMemory = "RC"; break;
                case 4: frmMain.objSMS.PhoneBookMemory = "MC"; break;
            }

            // ErrorNo is checked right after the memory is set, so a failure there stops before
            // ReadPhoneBook is tried.
            if (frmMain.objSMS.ErrorNo != 0)
            {
                MessageBox.Show(frmMain.objSMS.ErrorDescription, "LC SMS CS DEMO", MessageBoxButtons.OK, MessageBoxIcon.Information);
                this.Enabled = true;
                this.Cursor = Cursors.Default;
                return;
            }
            
            frmMain.objSMS.ReadPhoneBook();
            
            if (frmMain.objSMS.ErrorNo != 0)
            {
                MessageBox.Show(frmMain.objSMS.ErrorDescription, "LC SMS CS DEMO", MessageBoxButtons.OK, MessageBoxIcon.Information);
                this.Enabled = true;
                this.Cursor = Cursors.Default;
                return;
            }

            if (frmMain.objSMS.PhoneBookCount > 0)
            {
                DisplayPhoneBook();
            }
            else
            {
                MessageBox.Show("No Messages found.", "LC SMS CS DEMO", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            this.Enabled = true;
            this.Cursor = Cursors.Default;
        }

        private void tmrReadPB_Tick(object sender, EventArgs e)
        {
            // The timer is stopped for the whole read and restarted when it ends, on every path,
            // so re-entrant ticks cannot pile up behind a slow phone read or an error box.
            tmrReadPB.Enabled = false;
            this.Enabled = false;
            this.Cursor = Cursors.WaitCursor;
            switch (cboPBMemory.SelectedIndex)
            {
                case 0: frmMain.objSMS.PhoneBookMemory = "SM"; break;
                case 1: frmMain.objSMS.PhoneBookMemory = "ME"; break;
                case 2: frmMain.objSMS.PhoneBookMemory = "DC"; break;
                case 3: frmMain.objSMS.PhoneBookMemory = "RC"; break;
                case 4: frmMain.objSMS.PhoneBookMemory = "MC"; break;
            }

            if (frmMain.objSMS.ErrorNo != 0)
            {
                MessageBox.Show(frmMain.objSMS.ErrorDescription, "LC SMS CS DEMO", MessageBoxButtons.OK, MessageBoxIcon.Information);
                this.Enabled = true;
                tmrReadPB.Enabled = true;
                this.Cursor = Cursors.Default;
                return;
            }
            frmMain.objSMS.ReadPhoneBook();
            if (frmMain.objSMS.ErrorNo == 0)
            {
                if (frmMain.objSMS.PhoneBookCount > 0)
                {
                    DisplayPhoneBook();
                }
                else
                {
                    // Unlike the button, an empty result here only clears stale rows and shows no
                    // message box.
                    lvPhonebook.Items.Clear();
                }
            }
            else
            {
                MessageBox.Show(frmMain.objSMS.ErrorDescription);
            }
            this.Enabled = true;
            tmrReadPB.Enabled = true;
            this.Cursor = Cursors.Default;
        }

        private void DisplayPhoneBook()
        {
            // Clearing first makes row intPosition - 1 the one just added, so the SubItems calls
            // below fill the right row.
            lvPhonebook.Items.Clear();

            // Positions are 1-based; with a count of 3 the rows read 1, 2 and 3, each filled from
            // the name and phone at that same position.
            for (int intPosition = 1; intPosition <= frmMain.objSMS.PhoneBookCount; intPosition++)
            {   
              lvPhonebook.Items.Add(intPosition.ToString());
              lvPhonebook.Items[intPosition - 1].SubItems.Add(frmMain.objSMS.get_PhoneBookName(intPosition));
              lvPhonebook.Items[intPosition - 1].SubItems.Add(frmMain.objSMS.get_PhoneBookPhone(intPosition));
            }
        }

        private void chkPBTimer_CheckedChanged(object sender, EventArgs e)
        {
           if (chkPBTimer.Checked)
            {
                // Interval is in milliseconds, so "5" seconds becomes 5000. Text that is not a
                // whole number of seconds from 1 up is rejected and the box is unticked again.
                int intInterval;
                if (!frmMain.TryGetTimerInterval(txtInterval.Text, out intInterval))
                {
                    // Unticking raises CheckedChanged again, which takes the else branch and turns
                    // the timer off.
                    chkPBTimer.Checked = false;
                    return;
                }
                tmrReadPB.Interval = intInterval;
                tmrReadPB.Enabled = true;
            }
            else
            {
                tmrReadPB.Enabled = false;
            }
        }
    }
}
