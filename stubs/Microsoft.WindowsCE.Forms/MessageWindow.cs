// Stand-in for Microsoft.WindowsCE.Forms (.NET Compact Framework), which no registry serves: only
// what NotifyClient's NotifyIcon uses. A MessageWindow's window lives in the coredll stand-in
// (stubs/coredll.c), which delivers messages to WndProc as the Windows CE shell does.
using System;
using System.Runtime.InteropServices;

namespace Microsoft.WindowsCE.Forms
{
    public struct Message
    {
        public int Msg;
        public IntPtr WParam;
        public IntPtr LParam;
    }

    public class MessageWindow
    {
        private delegate void WindowProc(int msg, IntPtr wParam, IntPtr lParam);

        // Kept in a field so that the delegate lives as long as the window that calls it.
        private readonly WindowProc _windowProc;

        public MessageWindow()
        {
            _windowProc = (msg, wParam, lParam) =>
            {
                Message m = new Message { Msg = msg, WParam = wParam, LParam = lParam };
                WndProc(ref m);
            };
            Hwnd = CreateMessageWindow(_windowProc);
        }

        public IntPtr Hwnd { get; private set; }

        protected virtual void WndProc(ref Message m)
        {
        }

        [DllImport("coredll.dll")]
        private static extern IntPtr CreateMessageWindow(WindowProc proc);
    }
}
