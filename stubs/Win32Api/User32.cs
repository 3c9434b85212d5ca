// Stand-in for the window functions of Windows' user32.dll that the desktop program reads (the active window, its
// parent and caption), which Mono on Linux does not have: answered from the program's own WinForms windows by handle.
using System;
using System.Windows.Forms;

namespace Win32Api
{
    public static class User32
    {
        private static Control Window(int hWnd) => hWnd == 0 ? null : Control.FromHandle((IntPtr)hWnd);

        public static int GetActiveWindow() => Form.ActiveForm == null ? 0 : (int)Form.ActiveForm.Handle;

        /// <summary>The parent window, or for a top-level window its owner; 0 when there is none.</summary>
        public static int GetParent(int hWnd)
        {
            var c = Window(hWnd);
            var p = c?.Parent ?? (c as Form)?.Owner;
            return p == null ? 0 : (int)p.Handle;
        }

        public static int GetWindowTextLength(int hwnd) => (Window(hwnd)?.Text ?? "").Length;

        /// <summary>Copies the caption, cut to cch - 1 characters, over the start of lpString; returns its length.</summary>
        public static int GetWindowText(int hwnd, ref string lpString, int cch)
        {
            var t = Window(hwnd)?.Text ?? "";
            if (t.Length > cch - 1) t = t.Substring(0, Math.Max(0, cch - 1));
            lpString = t + (lpString ?? "").Substring(Math.Min((lpString ?? "").Length, t.Length));
            return t.Length;
        }
    }
}
