using System;
using System.Runtime.InteropServices;

namespace DraroTro.Library
{
    /// <summary>
    /// Raised when a control validates its value. A handler sets IsError and ErrorText to
    /// reject the value; Cancel keeps focus on the control.
    /// </summary>
    [ComVisible(true)]
    public class ValidatingEventArgs : System.EventArgs
    {
        [ComVisible(true)]
        public bool IsError { get; set; }

        [ComVisible(true)]
        public string ErrorText { get; set; }

        [ComVisible(true)]
        public bool Cancel { get; set; }
    }

    /// <summary>Describes a data source that is about to be, or has been, loaded.</summary>
    [ComVisible(true)]
    public class DataEventArgs : System.EventArgs
    {
        [ComVisible(true)]
        public object DataSource { get; set; }

        public DataEventArgs()
        {
        }

        public DataEventArgs(object dataSource)
        {
            DataSource = dataSource;
        }
    }

    /// <summary>Describes a row of a data source, by its index and the row itself.</summary>
    [ComVisible(true)]
    public class RowEventArgs : System.EventArgs
    {
        [ComVisible(true)]
        public int RowIndex { get; set; }

        [ComVisible(true)]
        public object Row { get; set; }
    }
}
