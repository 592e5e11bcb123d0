using System;
using System.Drawing;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace DraroTro.Library
{
    [ComVisible(true)]
    public class ControlAutoSize
    {
        [ComVisible(true)]
        public static Size GetFittedSize(Control containerControl)
        {
            return GetFittedSize(containerControl, false);
        }

        /// <summary>
        /// The size that holds every child but the ignored ones, with its margin, plus the
        /// container's padding.
        /// With iterateChildren, each child container is first measured by its own children.
        /// </summary>
        [ComVisible(true)]
        public static Size GetFittedSize(Control containerControl, bool iterateChildren, params Control[] controlsToIgnore)
        {
            int width = 0;
            int height = 0;

            foreach (Control child in containerControl.Controls)
            {
                if (controlsToIgnore.Contains(child))
                    continue;

                Size size = child.Size;
                if (iterateChildren && child.Controls.Count > 0)
                    size = GetFittedSize(child, true, controlsToIgnore);

                width = Math.Max(width, child.Left + size.Width + child.Margin.Right);
                height = Math.Max(height, child.Top + size.Height + child.Margin.Bottom);
            }

            return new Size(width + containerControl.Padding.Right, height + containerControl.Padding.Bottom);
        }
    }
}
