/*
 * Declares a COM-visible contract for a menu item's display order and anchor, each paired with an
 * event for change notification.
 */
using System;
using System.Runtime.InteropServices;

namespace DraroTro.Library
{
    [ComVisible(true)]
    public interface IMenuItem
    {
        [ComVisible(true)]
        int DisplayIndex
        {
            [ComVisible(true)]
            get;
            [ComVisible(true)]
            set;
        }

        [ComVisible(true)]
        eMenuItemAnchor MenuItemAnchor
        {
            [ComVisible(true)]
            get;
            [ComVisible(true)]
            set;
        }

        /// <summary>
        /// Uses IndexEventArgs, while MenuItemAnchorChanged uses a plain EventHandler with no extra
        /// data.
        /// </summary>
        [method: ComVisible(true)]
        event EventHandler<IndexEventArgs> DisplayIndexChanged;

        [method: ComVisible(true)]
        event EventHandler MenuItemAnchorChanged;
    }
}
