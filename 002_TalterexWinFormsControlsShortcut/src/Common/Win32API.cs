/*
 * Holds the LOGFONT layout for reading system fonts, and a PostMessage that does not call the OS.
 * Instead, PostMessage finds the WinForms control behind a handle and queues the message to its
 * window target through BeginInvoke.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Talterex.WinForms.Common
{
    public static class Win32API
    {
        /// <summary>
        /// A class, not a struct, so Font.ToLogFont fills the caller's instance in place; the face
        /// name is a fixed 32-character buffer.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
        public class LOGFONT
        {
            public int lfHeight;
            public int lfWidth;
            public int lfEscapement;
            public int lfOrientation;
            public int lfWeight;
            public byte lfItalic;
            public byte lfUnderline;
            public byte lfStrikeOut;
            public byte lfCharSet;
            public byte lfOutPrecision;
            public byte lfClipPrecision;
            public byte lfQuality;
            public byte lfPitchAndFamily;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 32)]
            public string lfFaceName;
        }

        /// <summary>
        /// Queues msg for the window of a WinForms control; it reaches the control's window
        /// procedure once the messages already pending on its thread are processed.
        /// </summary>
        public static bool PostMessage(IntPtr hWnd, int msg, IntPtr wParam, IntPtr lParam)
        {
            // A handle with no WinForms control returns false, and nothing is queued.
            Control control = Control.FromHandle(hWnd);
            if (control == null)
                return false;

            Message m = Message.Create(hWnd, msg, wParam, lParam);
            control.BeginInvoke((MethodInvoker)delegate
            {
                // The control may be disposed before the queued delegate runs, and then the
                // message is dropped.
                if (!control.IsDisposed)
                    control.WindowTarget.OnMessage(ref m);
            });
            return true;
        }
    }
}
