using System;
using System.Runtime.InteropServices;

namespace DraroTro.Library
{
    [ComVisible(true)]
    public class InvalidDataSourceException : Exception
    {
        public InvalidDataSourceException()
            : base("Invalid data source")
        {

        }
    }
    [ComVisible(true)]
    public class DataSourceIsNullException : Exception
    {
        public DataSourceIsNullException()
            : base("Invalid data source")
        {

        }
    }
}
