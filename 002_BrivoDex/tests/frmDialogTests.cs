using System;
using Xunit;

// Mono's Windows Forms is not safe to drive from two test threads at once.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace BrivoDex.Tests
{
    // The Read SMS and Read Phone Book dialogs poll through a timer whose interval the user types
    // in seconds. With the string table stand-in every modem call ends in the library's error.
    public class frmDialogTests
    {
        [Fact]
        public void AnIntervalThatIsNotAWholeNumberOfSecondsIsRejected()
        {
            frmMain.objSMS = new fenriLin.GSMSMS();
            using (frmReadPhoneBook phoneBook = new frmReadPhoneBook())
            using (frmReadSMS readSMS = new frmReadSMS())
            using (MessageBoxCloser closer = new MessageBoxCloser())
            {
                phoneBook.Show();
                readSMS.Show();
                foreach (string text in new[] { "", "0" })
                {
                    phoneBook.txtInterval.Text = text;
                    phoneBook.chkPBTimer.Checked = true;
                    Assert.False(phoneBook.chkPBTimer.Checked);
                    Assert.False(phoneBook.tmrReadPB.Enabled);

                    readSMS.txtInterval.Text = text;
                    readSMS.chkInboxTimer.Checked = true;
                    Assert.False(readSMS.chkInboxTimer.Checked);
                    Assert.False(readSMS.tmrReadInbox.Enabled);
                }
                Assert.Equal(4, closer.Closed);
            }
        }

        [Fact]
        public void TimedPhoneBookReadKeepsPollingAfterTheMemoryCannotBeSelected()
        {
            frmMain.objSMS = new fenriLin.GSMSMS();
            using (frmReadPhoneBook phoneBook = new frmReadPhoneBook())
            using (MessageBoxCloser closer = new MessageBoxCloser())
            {
                phoneBook.Show();
                phoneBook.txtInterval.Text = "1";
                phoneBook.chkPBTimer.Checked = true;
                closer.WaitForBox(5000);
                Assert.Equal(1, closer.Closed);
                Assert.Equal(2, frmMain.objSMS.ErrorNo);
                Assert.True(phoneBook.tmrReadPB.Enabled);
                phoneBook.chkPBTimer.Checked = false;
            }
        }
    }
}
