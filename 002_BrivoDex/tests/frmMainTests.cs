/*
 * Drives frmMain through its own controls and checks the results in the control state or in the
 * static frmMain.objSMS. Each test opens a fresh form with ShowMain, sets values as a user would,
 * and asserts while that form is still open, since every test shares objSMS and each Load replaces
 * it. The tests run one at a time because the assembly turns off parallel test runs.
 */
using System;
using Xunit;

namespace BrivoDex.Tests
{
    // Each test shows a real frmMain, so its Load handler creates the shared library object.
    public class frmMainTests
    {
        private static frmMain ShowMain()
        {
            frmMain form = new frmMain();
            // Show, not just the constructor, raises Load, so the lists and objSMS are filled
            // before the caller asserts.
            form.Show();
            return form;
        }

        [Fact]
        public void LoadFillsTheListsFromTheLibraryDefaults()
        {
            using (frmMain form = ShowMain())
            {
                Assert.Equal("Select Port", form.cboPort.Items[0]);
                Assert.Equal("115200", form.cboBaudRate.Text);
                Assert.Equal("8", form.cboDataBits.Text);
                Assert.Equal("None", form.cboFlowControl.Text);
                Assert.True(form.rbNormal.Checked);
                Assert.EndsWith(" - Library Version " + frmMain.objSMS.Version, form.Text);
            }
        }

        [Fact]
        public void ChoosingSerialSettingsSetsTheLibrary()
        {
            using (frmMain form = ShowMain())
            {
                form.cboBaudRate.SelectedItem = "9600";
                form.cboDataBits.SelectedItem = "7";
                form.cboParity.SelectedItem = "Even";
                form.cboStopBits.SelectedItem = "1.5";
                // Flow control is picked by position in the list, and index 2 is expected to reach
                // the library as FlowControl 2.
                form.cboFlowControl.SelectedIndex = 2;
                Assert.Equal(9600, frmMain.objSMS.BaudRate);
                Assert.Equal(7, frmMain.objSMS.DataBits);
                // The Parity list shows a word, but the library holds the letter E for Even.
                Assert.Equal("E", frmMain.objSMS.Parity);
                Assert.Equal("1.5", frmMain.objSMS.StopBits);
                Assert.Equal(2, frmMain.objSMS.FlowControl);
            }
        }

        [Fact]
        public void MessageEditingUpdatesLengthAndSwitchesTheMessageKind()
        {
            using (frmMain form = ShowMain())
            {
                form.txtMessage.Text = "Hello";
                Assert.Equal("5", form.txtMsgLength.Text);

                form.rbUnicode.Checked = true;
                Assert.Equal(2, form.cboCharacter.SelectedIndex);
                Assert.True(form.btnOpenUnicodeFile.Visible);
                Assert.False(form.gbWapPushPara.Enabled);

                form.rbWapPush.Checked = true;
                Assert.Equal(0, form.cboCharacter.SelectedIndex);
                Assert.False(form.cboCharacter.Enabled);
                Assert.False(form.btnOpenUnicodeFile.Visible);
                Assert.True(form.gbWapPushPara.Enabled);
            }
        }

        [Fact]
        public void WapPushThatCannotBeBuiltIsReportedAndNotSent()
        {
            using (frmMain form = ShowMain())
            using (MessageBoxCloser closer = new MessageBoxCloser())
            {
                form.rbWapPush.Checked = true;
                form.chkExpiryTime.Checked = true;
                // An expiry that is not a number keeps the WAP push from being built, so one box
                // reports error 3003.
                form.txtExpiryTime.Text = "x";
                form.txtPhoneNo.Text = "+441234567890";
                form.txtMessage.Text = "Hello";
                form.btnSendMsg.PerformClick();
                Assert.Equal(1, closer.Closed);
                Assert.Equal(3003, frmMain.objSMS.ErrorNo);
            }
        }
    }
}
