/*
 * Central store of string constants: seven whose values equal their own identifiers, a prompt and
 * three error messages, plus nested groups of field captions, error messages and control captions.
 * All are const, so C# copies each value into every assembly that uses it, and a changed value
 * reaches those callers only after they are rebuilt.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace DraroTro.Library
{
    [ComVisible(true)]
    public class Keys
    {
        /// <summary>
        /// These seven hold their own names as values, so renaming an identifier leaves the string
        /// unchanged, while editing a value changes what any code using it sees.
        /// </summary>
        [ComVisible(true)]
        public const string ExportPath = "ExportPath";
        [ComVisible(true)]
        public const string ImportPath = "ImportPath";
        [ComVisible(true)]
        public const string DraroTroConnectionString = "DraroTroConnectionString";
        [ComVisible(true)]
        public const string Mode = "Mode";
        [ComVisible(true)]
        public const string TextDelimiter = "TextDelimiter";
        [ComVisible(true)]
        public const string OverwriteTablesOnImport = "OverwriteTablesOnImport";
        [ComVisible(true)]
        public const string RollBack = "RollBack";
        /// <summary>
        /// Prompt text, not a name like the constants above it.
        /// </summary>
        [ComVisible(true)]
        public const string PressAnyKey = "Press any key to continue...";
        /// <summary>
        /// The two SQL messages spell out a rule: a single SELECT, with further ones added only as
        /// UNION SELECT, and UNION SELECT never ahead of a SELECT.
        /// </summary>
        [ComVisible(true)]
        public const string SqlDoubleSelectError = "Invalid SQL. You cannot use more than one SELECT statement. Please use UNION SELECT";
        [ComVisible(true)]
        public const string SqlUnionSelectError = "Invalid SQL. You cannot use UNION SELECT before you use SELECT";
        [ComVisible(true)]
        public const string VcardImportError = "Error parsing vcard.";

        /// <summary>
        /// Field captions whose values differ from their identifiers, e.g. ContactName holds
        /// "Contact", so search by value as well when tracing where a caption is used.
        /// </summary>
        [ComVisible(true)]
        public class DraroTroFields
        {
            [ComVisible(true)]
            public const string ContactName = "Contact";
            [ComVisible(true)]
            public const string IsLinkedToOpportunity = "Is Linked To Opportunity";
            [ComVisible(true)]
            public const string IsLinkedToOpenOpportunity = "Is Linked To Open Opportunity";
        }
        
        [ComVisible(true)]
        public class ErrorMessages
        {
            [ComVisible(true)]
            public const string FormatNotSupported = "Unsupported format";
            [ComVisible(true)]
            public const string InvalidCoordinatesSpecified = "Invalid x or y coordinates specified";
            [ComVisible(true)]
            public const string CutOutAreaOutsideImageAreaError = "The cut-out image area is outside the image area";
            [ComVisible(true)]
            public const string NotConnectedToInternet = "You are currently offline. Please check your Internet connection.";
            [ComVisible(true)]
            public const string ErrorCopyingResourceToDisk = "Error copying resource to disk";
            [ComVisible(true)]
            public const string InvalidDataSourceType = "Invalid data source";
            /// <summary>
            /// UnableToParseSoftwareLicenseException puts this text first, then a space and the
            /// underlying message.
            /// </summary>
            [ComVisible(true)]
            public const string UnableToParseSoftwareLicense = "Unable to parse Software License";
            /// <summary>
            /// SoftwareLicense.SaveToFile puts this text first, then ": " and the underlying
            /// message.
            /// </summary>
            [ComVisible(true)]
            public const string UnableToSaveSoftwareLicenseToFile = "Unable to save Software License to file";
            [ComVisible(true)]
            public const string OnlyValidOnListsError = "Method can only be called when the data source of type 'List'";
            [ComVisible(true)]
            public const string OnlyValidOnDataTablesError = "Method can only be called when the data source of type 'DataTable'";
            [ComVisible(true)]
            public const string IndexOutOfBounds = "Index out of bounds";
            [ComVisible(true)]
            public const string InvalidRowtype = "Invalid row type";
            /// <summary>
            /// A composite format string with two placeholders: string.Format(DuplicateNameError,
            /// "Total", "column") yields "The name 'Total' conflicts with an existing column."
            /// </summary>
            [ComVisible(true)]
            public const string DuplicateNameError = "The name '{0}' conflicts with an existing {1}.";
            [ComVisible(true)]
            public const string DisplayIndexFieldNotFound = "DisplayIndex field was not found";
            [ComVisible(true)]
            public const string ItemMustImplementIDisplayIndex = "Item must implement IDisplayIndex";
            [ComVisible(true)]
            public const string ErrorChanginDisplayIndex = "Error changing display index";
            [ComVisible(true)]
            public const string DataSourceIsNull = "DataSource is null";
            [ComVisible(true)]
            public const string ErrorParsingOutlookMsgFile = "Error parsing Outlook msg file";
            [ComVisible(true)]
            public const string DirectoryDoesNotExist = "Directory does not exist";
            [ComVisible(true)]
            public const string FileDoesNotExist = "File does not exist";
            [ComVisible(true)]
            public const string SelectedItemIsNull = "Selected item is null";
            [ComVisible(true)]
            public const string SoftwareLicenseExists = "A different software license is already installed for this product";
            [ComVisible(true)]
            public const string InvalidSoftwareLicense = "An invalid software license is installed for this product";
            [ComVisible(true)]
            public const string MissingSoftwareLicense = "No software license is installed for this product";
            [ComVisible(true)]
            public const string NoActivationCode = "Please enter a valid activation code";
            /// <summary>
            /// Thrown by the Layout handler that one LicenseMonitor constructor installs, whenever
            /// SharedFunctions.IsDesignMode() returns true.
            /// </summary>
            [ComVisible(true)]
            public const string DesignModeNotSupported = "This component is not supported in design mode";
            /// <summary>
            /// LicenseMonitor throws this when its parent form loads with DisableDesign set and a
            /// debugger attached.
            /// </summary>
            [ComVisible(true)]
            public const string DebugModeNotSupported = "This component is not debuggable";
        }

        /// <summary>
        /// Captions for UI controls; no code here ties Am and Pm to Formats.DraroTroTimeFormat.
        /// </summary>
        [ComVisible(true)]
        public class ControlText
        {
            [ComVisible(true)]
            public const string DisplayAllComboBoxItemText = "Display All";
            [ComVisible(true)]
            public const string Am = "AM";
            [ComVisible(true)]
            public const string Pm = "PM";
        }
    }
}
