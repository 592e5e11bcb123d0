/*
 * Wraps six user32, gdi32 and wininet calls behind static methods that COM clients can reach. Each
 * wrapper tests IsWindows, fixed once when the type loads, and either forwards to its P/Invoke
 * declaration in NativeMethods or does the work through Windows Forms, finding the Form or Control
 * behind the handle with Control.FromHandle. The largest of these is SendMessage with
 * WM_NCLBUTTONDOWN, which hands the form to TrackSizeMove, a blocking loop that moves or resizes
 * it while the left mouse button stays down.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Net.NetworkInformation;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;

namespace DraroTro.Library
{
    /// <summary>
    /// The user32, gdi32 and wininet calls of the library. Where those DLLs don't exist (Mono off
    /// Windows), each call does the same work through the window's own Control.
    /// </summary>
    [ComVisible(true)]
    public static class WinAPI
    {
        /// <summary>
        /// The Win32 message for a left button press outside the client area; off Windows it is the
        /// only message SendMessage acts on.
        /// </summary>
        public const int WM_NCLBUTTONDOWN = 0xA1;

        /// <summary>
        /// Values for wParam of WM_NCLBUTTONDOWN, from which TrackSizeMove picks the edges that
        /// follow the mouse: HTTOPLEFT (13) moves the left and top edges, HTCAPTION (2) moves the
        /// whole window, and any other value leaves the bounds as they were.
        /// </summary>
        [ComVisible(true)]
        public static class HitTest
        {
            public const int HTCAPTION = 2;
            public const int HTLEFT = 10;
            public const int HTRIGHT = 11;
            public const int HTTOP = 12;
            public const int HTTOPLEFT = 13;
            public const int HTTOPRIGHT = 14;
            public const int HTBOTTOM = 15;
            public const int HTBOTTOMLEFT = 16;
            public const int HTBOTTOMRIGHT = 17;
        }

        [ComVisible(true)]
        public enum WindowShowStyle
        {
            Maximize = 3,
            Minimize = 6,
            Restore = 9
        }

        /// <summary>
        /// Only PlatformID.Win32NT counts as Windows; every other platform value takes the Windows
        /// Forms path.
        /// </summary>
        private static readonly bool IsWindows = Environment.OSVersion.Platform == PlatformID.Win32NT;

        private static class NativeMethods
        {
            [DllImport("user32.dll")]
            public static extern bool ShowWindow(IntPtr hWnd, WindowShowStyle nCmdShow);

            [DllImport("user32.dll")]
            public static extern bool ReleaseCapture();

            [DllImport("user32.dll")]
            public static extern int SendMessage(IntPtr hWnd, int msg, int wParam, int lParam);

            [DllImport("user32.dll")]
            public static extern bool RedrawWindow(IntPtr hWnd, IntPtr lprcUpdate, IntPtr hrgnUpdate, uint flags);

            [DllImport("gdi32.dll")]
            public static extern IntPtr CreateRoundRectRgn(int x1, int y1, int x2, int y2, int cx, int cy);

            [DllImport("wininet.dll")]
            public static extern bool InternetGetConnectedState(out int description, int reservedValue);
        }

        [ComVisible(true)]
        public static bool ShowWindow(IntPtr hWnd, WindowShowStyle nCmdShow)
        {
            if (IsWindows)
                return NativeMethods.ShowWindow(hWnd, nCmdShow);

            // A handle that is not a Form, such as that of a child control, gives false and
            // changes nothing.
            Form form = Control.FromHandle(hWnd) as Form;
            if (form == null)
                return false;

            // Minimize and Maximize map to their window states; Restore and any other value give
            // Normal.
            form.WindowState = nCmdShow == WindowShowStyle.Minimize ? FormWindowState.Minimized
                : nCmdShow == WindowShowStyle.Maximize ? FormWindowState.Maximized : FormWindowState.Normal;
            return true;
        }

        [ComVisible(true)]
        public static bool ReleaseCapture()
        {
            // Off Windows this reports success without acting, and TrackSizeMove reads
            // Control.MouseButtons directly, so no capture has to be released.
            return IsWindows ? NativeMethods.ReleaseCapture() : true;
        }

        /// <summary>
        /// WM_NCLBUTTONDOWN with a HitTest value moves or sizes the window until the left mouse
        /// button is released.
        /// </summary>
        [ComVisible(true)]
        public static int SendMessage(IntPtr hWnd, int msg, int wParam, int lParam)
        {
            if (IsWindows)
                return NativeMethods.SendMessage(hWnd, msg, wParam, lParam);

            Form form = Control.FromHandle(hWnd) as Form;
            // Only WM_NCLBUTTONDOWN sent to a Form does anything here, and then the call returns
            // only once the button is released; the result is 0 either way.
            if (msg == WM_NCLBUTTONDOWN && form != null)
                TrackSizeMove(form, wParam);

            return 0;
        }

        private static void TrackSizeMove(Form form, int hitTest)
        {
            bool left = hitTest == HitTest.HTLEFT || hitTest == HitTest.HTTOPLEFT || hitTest == HitTest.HTBOTTOMLEFT;
            bool right = hitTest == HitTest.HTRIGHT || hitTest == HitTest.HTTOPRIGHT || hitTest == HitTest.HTBOTTOMRIGHT;
            bool top = hitTest == HitTest.HTTOP || hitTest == HitTest.HTTOPLEFT || hitTest == HitTest.HTTOPRIGHT;
            bool bottom = hitTest == HitTest.HTBOTTOM || hitTest == HitTest.HTBOTTOMLEFT || hitTest == HitTest.HTBOTTOMRIGHT;
            // Start point and bounds are taken once, and each pass rebuilds the rectangle from
            // them with the total offset, so steps never add up. Example: start (100,100), bounds
            // (50,50,200,150), HTBOTTOMRIGHT, mouse at (120,90) gives dx 20, dy -10 and bounds
            // (50,50,220,140).
            Point start = Control.MousePosition;
            Rectangle bounds = form.Bounds;

            // The form hears of the loop as it would of the system's: OnResizeBegin and OnResizeEnd.
            MethodInfo onResizeBegin = typeof(Form).GetMethod("OnResizeBegin", BindingFlags.Instance | BindingFlags.NonPublic);
            MethodInfo onResizeEnd = typeof(Form).GetMethod("OnResizeEnd", BindingFlags.Instance | BindingFlags.NonPublic);
            onResizeBegin.Invoke(form, new object[] { EventArgs.Empty });

            while ((Control.MouseButtons & MouseButtons.Left) == MouseButtons.Left && !form.IsDisposed)
            {
                int dx = Control.MousePosition.X - start.X;
                int dy = Control.MousePosition.Y - start.Y;
                Rectangle r = bounds;
                if (hitTest == HitTest.HTCAPTION)
                    r.Offset(dx, dy);
                // Moving a left edge shifts X and shrinks Width by the same amount, so the right
                // edge stays put: dx 20 on (50,50,200,150) gives (70,50,180,150).
                if (left) { r.X += dx; r.Width -= dx; }
                if (right) r.Width += dx;
                if (top) { r.Y += dy; r.Height -= dy; }
                if (bottom) r.Height += dy;
                form.Bounds = r;

                // DoEvents lets the form repaint and take input while the loop holds the UI
                // thread; the 10 ms sleep keeps the polling from spinning the processor.
                Application.DoEvents();
                Thread.Sleep(10);
            }

            // A form closed during the loop gets OnResizeBegin without a matching OnResizeEnd.
            if (!form.IsDisposed)
                onResizeEnd.Invoke(form, new object[] { EventArgs.Empty });
        }

        [ComVisible(true)]
        public static bool RedrawWindow(IntPtr hWnd, IntPtr lprcUpdate, IntPtr hrgnUpdate, uint flags)
        {
            if (IsWindows)
                return NativeMethods.RedrawWindow(hWnd, lprcUpdate, hrgnUpdate, flags);

            // Off Windows the update rectangle, region and flags are ignored: the whole control is
            // invalidated and repainted at once.
            Control control = Control.FromHandle(hWnd);
            if (control == null)
                return false;

            control.Refresh();
            return true;
        }

        /// <summary>Returns a region handle; off Windows it is the handle of a GDI+ Region.</summary>
        [ComVisible(true)]
        public static IntPtr CreateRoundRectRgn(int x1, int y1, int x2, int y2, int cx, int cy)
        {
            // Off Windows x2 and y2 count as inclusive, so (0,0,99,49) becomes a 100 by 50
            // rectangle, and cx, the corner ellipse width, is halved into a radius; cy is not used
            // there.
            if (IsWindows)
                return NativeMethods.CreateRoundRectRgn(x1, y1, x2, y2, cx, cy);

            // The caller owns the handle, as it owns a gdi32 region: the Region is not finalized.
            using (GraphicsPath path = MyGraphics.GetRoundedRectangle(new RectangleF(x1, y1, x2 - x1 + 1, y2 - y1 + 1), cx / 2f))
            using (Bitmap bitmap = new Bitmap(1, 1))
            using (Graphics graphics = Graphics.FromImage(bitmap))
            {
                Region region = new Region(path);
                GC.SuppressFinalize(region);
                // The 1 by 1 bitmap is there only to give GetHrgn the Graphics it requires.
                return region.GetHrgn(graphics);
            }
        }

        [ComVisible(true)]
        public static bool InternetGetConnectedState(out int description, int reservedValue)
        {
            if (IsWindows)
                return NativeMethods.InternetGetConnectedState(out description, reservedValue);

            // Off Windows no connection flags are reported, and the result only says whether some
            // network connection is up, not whether the internet can be reached.
            description = 0;
            return NetworkInterface.GetIsNetworkAvailable();
        }
    }
}
