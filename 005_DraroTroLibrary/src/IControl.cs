/*
 * Declares the COM-visible contract a control offers its host: a value, locking, footer docking,
 * focus, and a validation event.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;

namespace DraroTro.Library
{
    [ComVisible(true)]
    public interface IControl
    {
        [method: ComVisible(true)]
        event EventHandler<ValidatingEventArgs> Validating;

        [ComVisible(true)]
        bool DockInFooter
        {
            [ComVisible(true)]
            get;
            [ComVisible(true)]
            set;
        }

        /// <summary>
        /// Browsable(false) hides it from the property grid, and Hidden stops the designer from
        /// writing it into generated code.
        /// </summary>
        [Browsable(false)]
        [ComVisible(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        object Value
        {
            [ComVisible(true)]
            get;
            [ComVisible(true)]
            set;
        }

        [ComVisible(true)]
        bool Locked
        {
            [ComVisible(true)]
            get;
            [ComVisible(true)]
            set;
        }

        [ComVisible(true)]
        void Focus();
    }
}
