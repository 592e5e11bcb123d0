/*
 * Declares a COM-visible property bag keyed by name: a list of CustomProperty entries plus methods
 * to set, read and test entries.
 */
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace DraroTro.Library
{
    [ComVisible(true)]
    public interface ICustomProperty
    {
        [ComVisible(true)]
        List<CustomProperty> CustomProperties
        {
            [ComVisible(true)]
            get;
            [ComVisible(true)]
            set;
        }

        [ComVisible(true)]
        void SetCustomProperty(string property, object value);

        [ComVisible(true)]
        object GetCustomProperty(string property);

        /// <summary>
        /// Lets callers test for a name without reading its value.
        /// </summary>
        [ComVisible(true)]
        bool CustomPropertyExists(string property);
    }
}
