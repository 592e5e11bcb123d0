/*
 * Declares a COM-visible, read-write integer that gives an item's ordering position.
 */
using System.Runtime.InteropServices;

namespace DraroTro.Library
{
    [ComVisible(true)]
    public interface IDisplayIndex
    {
        [ComVisible(true)]
        int DisplayIndex
        {
            [ComVisible(true)]
            get;
            [ComVisible(true)]
            set;
        }
    }
}
