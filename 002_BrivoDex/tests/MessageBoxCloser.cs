using System;
using System.Windows.Forms;

namespace BrivoDex.Tests
{
    // The demo reports through modal message boxes. While one is shown, this closes it and
    // counts it, so a test can go on and check what the form did after the box. Mono shows a
    // message box as a form of its own, named MessageBoxForm.
    internal sealed class MessageBoxCloser : IDisposable
    {
        private readonly Timer mTimer = new Timer { Interval = 50 };

        public int Closed { get; private set; }

        public MessageBoxCloser()
        {
            mTimer.Tick += delegate
            {
                foreach (Form form in Application.OpenForms)
                {
                    if (form.GetType().Name == "MessageBoxForm")
                    {
                        form.Close();
                        Closed++;
                        return;
                    }
                }
            };
            mTimer.Start();
        }

        // Pumps messages until a box has been closed, for at most the given time.
        public void WaitForBox(int milliseconds)
        {
            int start = Environment.TickCount;
            while (Closed == 0 && Environment.TickCount - start < milliseconds)
            {
                Application.DoEvents();
                System.Threading.Thread.Sleep(10);
            }
        }

        public void Dispose()
        {
            mTimer.Dispose();
        }
    }
}
