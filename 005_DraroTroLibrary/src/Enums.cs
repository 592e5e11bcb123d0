using System;
using System.Runtime.InteropServices;

namespace DraroTro.Library
{
    [ComVisible(true)]
    public enum eMenuItemAnchor
    {
        [ComVisible(true)] None,
        [ComVisible(true)] Left
    }

    [ComVisible(true)]
    public enum eResult
    {
        [ComVisible(true)] Success,
        [ComVisible(true)] Failure
    }

    [ComVisible(true)]
    public enum eStatus
    {
        [ComVisible(true)] Ready,
        [ComVisible(true)] Busy
    }

    [ComVisible(true)]
    public enum eDataSourceType
    {
        [ComVisible(true)] DataTable,
        [ComVisible(true)] List,
        [ComVisible(true)] Unsupported
    }

    [ComVisible(true)]
    public enum eDataType
    {
        [ComVisible(true)] Unknown,
        [ComVisible(true)] Text,
        [ComVisible(true)] Memo,
        [ComVisible(true)] Integer,
        [ComVisible(true)] Float,
        [ComVisible(true)] Boolean,
        [ComVisible(true)] DateTime,
        [ComVisible(true)] GUID,
        [ComVisible(true)] BLOB
    }

    [ComVisible(true)]
    public enum eTable
    {
        [ComVisible(true)] Businesses,
        [ComVisible(true)] Contacts,
        [ComVisible(true)] SalesOpportunities,
        [ComVisible(true)] Activities,
        [ComVisible(true)] Accounts,
        [ComVisible(true)] Addresses,
        [ComVisible(true)] MultiPickerValues,
        [ComVisible(true)] PensionDirectoryAssetSummary,
        [ComVisible(true)] PensionDirectoryAssetDetails,
        [ComVisible(true)] LinkedRelationships,
        [ComVisible(true)] ActivityAdditionalContacts
    }

    /// <summary>None draws no control box; the form then draws its own.</summary>
    [ComVisible(true)]
    public enum eFormControlBoxButtons
    {
        [ComVisible(true)] None,
        [ComVisible(true)] Close,
        [ComVisible(true)] MinClose,
        [ComVisible(true)] MinMaxClose
    }

    /// <summary>Log mode: Normal and Debug write to the console, Silent to the log file.</summary>
    [ComVisible(true)]
    public enum eMode
    {
        [ComVisible(true)] Normal,
        [ComVisible(true)] Debug,
        [ComVisible(true)] Silent
    }

    [Flags]
    [ComVisible(true)]
    public enum ObjectSafetyOptions
    {
        [ComVisible(true)] INTERFACESAFE_FOR_UNTRUSTED_CALLER = 0x1,
        [ComVisible(true)] INTERFACESAFE_FOR_UNTRUSTED_DATA = 0x2
    }

    [ComVisible(true)]
    public enum eDirection
    {
        [ComVisible(true)] Ascending,
        [ComVisible(true)] Descending
    }

    [ComVisible(true)]
    public enum eStretchMode
    {
        /// <summary>The whole image is drawn into the rectangle.</summary>
        [ComVisible(true)] None,
        /// <summary>The middle of the image, at the rectangle's size, is drawn without scaling.</summary>
        [ComVisible(true)] MiddleClippedToFit,
        [ComVisible(true)] SliceYToFit,
        [ComVisible(true)] StretchImageToFit,
        /// <summary>The image is stretched over the rectangle.</summary>
        [ComVisible(true)] Stretch,
        /// <summary>The image fills the rectangle fully.</summary>
        [ComVisible(true)] Full,
        /// <summary>The image keeps its own width, clipped to the rectangle, and takes the rectangle's height.</summary>
        [ComVisible(true)] ActualWidth
    }
}
