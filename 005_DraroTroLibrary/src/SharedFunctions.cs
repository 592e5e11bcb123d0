#region System Namespaces...
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;
using System.Diagnostics;
using System.Windows.Forms;
using System.Xml;
using System.Reflection;
#endregion

namespace DraroTro.Library
{
    [DebuggerNonUserCode]
    [ComVisible(true)]
    public static class SharedFunctions
    {
        #region General Functions...
        [ComVisible(true)]
        public static bool IsNumeric(object value)
        {
            bool result;
            try
            {
                double.Parse(value.ToString());
                result = true;
            }
            catch (Exception)
            {
                result = false;
            }
            return result;
        }

        [ComVisible(true)]
        public static bool IsFloat(object value)
        {
            bool result;
            try
            {
                double temp = double.Parse(value.ToString());
                int itemp = Convert.ToInt32(temp); //perhaps it has trailing digits
                result = (temp != itemp);
            }
            catch (Exception)
            {
                result = false;
            }
            return result;
        }

        [ComVisible(true)]
        public static bool IsDate(object value)
        {
            bool result;
            try
            {
                DateTime.Parse(value.ToString());
                result = true;
            }
            catch (Exception)
            {
                result = false;
            }
            return result;
        }

        [ComVisible(true)]
        public static bool IsBool(object value)
        {
            bool result;
            try
            {
                bool.Parse(value.ToString());
                result = true;
            }
            catch (Exception)
            {
                result = false;
            }
            return result;
        }

        [ComVisible(true)]
        public static bool IsUrl(string value)
        {
            string newValue = value.ToLower();

            if (newValue.StartsWith("http") || newValue.StartsWith("www"))
                return true;

            return false;
        }

        [ComVisible(true)]
        public static bool IsValidEmail(string strEmail)
        {
            if (strEmail.Trim() == "")
                return false;

            string[] arrName = strEmail.Split('@');
            if (arrName.GetUpperBound(0) != 1)
                return false;

            foreach (string s in arrName)
            {
                if (s.Length <= 0)
                    return false;

                for (int i = 1; i <= s.Length; i++)
                {
                    string letter = s.Substring(i - 1, 1).ToLower();
                    if ("abcdefghijklmnopqrstuvwxyz_-.".IndexOf(letter, 0) + 1 <= 0 && !IsNumeric(letter))
                        return false;
                }

                if (s.Substring(0, 1) == "." || s.Substring(s.Length - 1) == ".")
                    return false;
            }

            if (arrName[1].IndexOf(".", 0) + 1 <= 0)
                return false;

            int topLevelDomainLength = arrName[1].Length - (arrName[1].LastIndexOf(".") + 1);
            if ((topLevelDomainLength != 2) && (topLevelDomainLength != 3) && (topLevelDomainLength != 4))
                return false;

            if ((strEmail.IndexOf("..", 0) + 1) > 0)
                return false;

            return true;
        }

        [ComVisible(true)]
        public static bool ValidateInt(int value)
        {
            if (value > 0)
                return true;

            return false;
        }
        #endregion

        #region Date Functions...
        [ComVisible(true)]
        public static bool IsLeapYear(int year)
        {
            return year % 4 == 0 && (year % 100 != 0 || year % 400 == 0);
        }

        [ComVisible(true)]
        public static int GetMonthEnd(int month, int year)
        {
            switch (month)
            {
                case 2:
                    if (SharedFunctions.IsLeapYear(year))
                        return 29;

                    return 28;

                case 4:
                case 6:
                case 9:
                case 11:
                    return 30;
            }
            return 31;
        }
        #endregion

        #region Xml Functions...
        [ComVisible(true)]
        public static XmlDocument ParseXmlDocument(string filePath)
        {
            XmlDocument xmlDoc = new XmlDocument();
            xmlDoc.XmlResolver = null;

            // Read the file contents...
            string xml = "";
            try
            {
                xml = System.IO.File.ReadAllText(filePath);
            }
            catch (Exception ex)
            {
                throw new Exception(string.Format("ParseXmlDocument failed. Unable to read file {0}. {1}", filePath, ex.Message));
            }

            // Parse the xml export file...
            try
            {
                xmlDoc.LoadXml(xml);
            }
            catch (Exception ex)
            {
                throw new Exception(string.Format("ParseXmlDocument failed. Unable to parse XML {0}", ex.Message));
            }

            return xmlDoc;
        }
        #endregion

        #region Reflection Functions...
        ///<summary>
        /// Helper method to instantiate a new instance of the type <typeparam name="T"/> and return
        /// the type of the property as specified in the propertyName paramter.
        ///</summary>
        ///<param name="propertyName">The name of the property to retrieve</param>
        ///<returns></returns>
        [ComVisible(true)]
        public static Type GetPropertyType<T>(string propertyName)
        {
            // Create a new blank instance of the type...
            T item = Activator.CreateInstance<T>();
            PropertyInfo[] properties = item.GetType().GetProperties();
            foreach (PropertyInfo pi in properties)
                if (pi.Name == propertyName)
                    return pi.GetPropertyType();

            return null;
        }


        ///<summary>
        /// Helper method to instantiate a new instance of the type <typeparam name="T"/> and check to see 
        /// if the property exists as specified in the propertyName paramter.
        ///</summary>
        [ComVisible(true)]
        public static bool PropertyExists<T>(string propertyName)
        {
            // Create a new blank instance of the type...
            T item = Activator.CreateInstance<T>();
            return PropertyExists(item, propertyName);
        }

        ///<summary>
        /// Helper method to check to see if the property exists within the objects type.
        /// if the property exists as specified in the propertyName paramter.
        ///</summary>
        [ComVisible(true)]
        public static bool PropertyExists(object item, string propertyName)
        {
            PropertyInfo[] properties = item.GetType().GetProperties();
            foreach (PropertyInfo pi in properties)
                if (pi.Name == propertyName)
                    return true;

            return false;
        }


        ///<summary>
        /// Helper method to instantiate a new instance of the type <typeparam name="T"/> and 
        /// return the property collection as a PropertyInfo[].
        ///</summary>
        [ComVisible(true)]
        public static PropertyInfo[] GetProperties<T>()
        {
            // Create a new blank instance of the type...
            T item = Activator.CreateInstance<T>();

            return item.GetType().GetProperties();
        }

        ///<summary>
        /// Helper method to return the list of properties for specified object as a PropertyInfo[].
        ///</summary>
        [ComVisible(true)]
        public static PropertyInfo[] GetProperties(object obj)
        {
            return obj.GetType().GetProperties();
        }

        ///<summary>
        /// Returns a collection of property names and types from a specific item.
        ///</summary>
        [ComVisible(true)]
        public static List<ColumnInfo> GetColumnInfos(object item)
        {
            List<ColumnInfo> columns = new List<ColumnInfo>();

            // Iterate through every property within the object...
            PropertyInfo[] properties = item.GetProperties();
            foreach (PropertyInfo subItem in properties)
                // Store the name and type...
                columns.Add(new ColumnInfo(subItem.Name, subItem.GetPropertyType()));

            return columns;
        }
        #endregion

        #region SQL Functions...
        ///<summary>
        /// Adds square brackets to a column path.
        ///</summary>
        [ComVisible(true)]
        public static string SqlEncodeColumn(string columnName)
        {
            if (string.IsNullOrEmpty(columnName))
                return "";

            //remove any encoding
            columnName = columnName.Replace("[", "").Replace("]", "");

            if (columnName.Contains("."))
            {
                //remove prefix table
                int i = columnName.IndexOf(".");
                string table = columnName.Substring(0, i);
                string column = columnName.Substring(i + 1, columnName.Length - (i + 1));
                return string.Format("{0}.[{1}]", table, column);
            }

            return string.Format("[{0}]", columnName);
        }

        /// <summary>
        /// Returns a property value from a specified column name.
        /// The value returned is a object that needs casting to the 
        /// required data type.
        /// </summary>
        [ComVisible(true)]
        public static object GetProperty(object obj, string propertyName)
        {
            return obj.GetProperty(propertyName);
        }

        /// <summary>
        /// Method used to invoke a MethodInfo object.
        /// </summary>
        [ComVisible(true)]
        public static object InvokeMethod(object obj, string methodName)
        {
            return obj.InvokeMethod(methodName);
        }

        ///<summary>
        /// Helper method to get a validation SQL that will return just 
        /// the first row.
        ///</summary>
        [ComVisible(true)]
        public static string GetValidationSQL(string sql)
        {
            sql = sql.Trim().Replace(System.Environment.NewLine, " ");

            string[] splits = sql.Split(' ');
            List<string> items = new List<string>();
            foreach (string str in splits)
            {
                if (!string.IsNullOrEmpty(str))
                    if(str != "\r")
                        items.Add(str);
            }

            if (items[0].ToLower() != "select")
                throw new Exception("The sql is not a valid select statement");

            if (items[1].ToLower() == "top")
            {
                items[2] = "1"; //set the count to 1
            }
            else if (items[1].ToLower() == "distinct" && items[2].ToLower() == "top")
            {
                items[3] = "1"; //set the count to 1
            }
            else
            {
                string action = items[1].ToLower();
                switch (action)
                {
                    case "count":
                    case "sum":
                    case "max":
                    case "min":
                    case "avg":
                        return sql;

                    case "distinct": //if the action is distinct, then request the top 1 from the table
                        items.Insert(2, "top");
                        items.Insert(3, "1");
                        break;

                    default:
                        if (action.StartsWith("count("))
                            return sql;

                        if (action.StartsWith("sum("))
                            return sql;

                        if (action.StartsWith("max("))
                            return sql;

                        if (action.StartsWith("min("))
                            return sql;

                        if (action.StartsWith("avg("))
                            return sql;

                        // Insert the top count value in its place...
                        items.Insert(1, "top");
                        items.Insert(2, "1");
                        break;
                }
            }

            // Created the sql statement...
            StringBuilder sb = new StringBuilder();
            foreach (var item in items)
            {
                if (sb.Length > 0)
                    sb.Append(string.Format(" {0}", item));
                else
                    sb.Append(string.Format("{0}", item));
            }

            return sb.ToString();
        }

        ///<summary>
        /// Converts an enumerator value to its Description as specified in the
        /// [Description()] attribute.
        ///</summary>
        [ComVisible(true)]
        public static string GetEnumeratorDescription(System.Enum value)
        {
            FieldInfo fi = value.GetType().GetField(value.ToString());
            DescriptionAttribute[] attr = (DescriptionAttribute[])fi.GetCustomAttributes(typeof(DescriptionAttribute), false);
            if (attr.Length > 0)
                return attr[0].Description;

            return value.ToString();
        }

        ///<summary>
        /// Converts an object value to its Sql equivalent.
        ///</summary>
        [ComVisible(true)]
        public static string SqlEncodeValue(object value)
        {
            if (value.GetType() == typeof(string) || value.GetType() == typeof(char) || value.GetType() == typeof(Guid))
            {
                return string.Format("'{0}'", value.ToString().Replace("'", "''"));
            }
            else if (value.GetType() == typeof(DateTime))
            {
                return string.Format("'{0}'", Convert.ToDateTime(value).ToString("yyyy-MM-dd"));
            }
            else if (value.GetType() == typeof(bool))
            {
                return Convert.ToBoolean(value).ToString();
            }

            return value.ToString();
        }

        [ComVisible(true)]
        public static string RemoveDoubleSpaces(string value)
        {
            while (value.Contains("  "))
                value = value.Replace("  ", " ");

            return value;
        }

        [ComVisible(true)]
        public static string SqlDateEncodeColumn(string column)
        {
            return string.Format("CAST(FLOOR(CAST({0} AS FLOAT)) AS DATETIME)", column);
        }
        #endregion

        #region Misc...

        ///<summary>
        /// Helper method used to find the screen whose device name matches the one specified.
        ///</summary>
        [ComVisible(true)]
        public static Screen GetScreenFromDeviceName(string deviceName)
        {
            foreach (Screen screen in Screen.AllScreens)
            {
                string screenName = RemoveNonAlphaNumericCharacters(screen.DeviceName);
                string name = RemoveNonAlphaNumericCharacters(deviceName);
                if (screenName.Equals(name))
                    return screen;
            }

            return null;
        }

        ///<summary>
        /// Combines the date part of a date with a time string in the format hh:mm.
        ///</summary>
        [ComVisible(true)]
        public static DateTime GetDateTimeFromDraroTroActivity(DateTime dateValue, string timeString)
        {
            string[] parts = timeString.Split(':');
            int hour = 0;
            int minute = 0;
            if (parts.Length == 2)
            {
                hour = int.Parse(parts[0]);
                minute = int.Parse(parts[1]);
            }

            return new DateTime(dateValue.Year, dateValue.Month, dateValue.Day, hour, minute, 0);
        }

        ///<summary>
        /// Helper method used to remove all non-numeric characters from string.
        ///</summary>
        [ComVisible(true)]
        public static string RemoveNonNumericCharacters(string text)
        {
            return System.Text.RegularExpressions.Regex.Replace(text, @"\D", "");
        }

        ///<summary>
        /// Helper method used to remove all non-alphanumeric characters from string.
        ///</summary>
        [ComVisible(true)]
        public static string RemoveNonAlphaNumericCharacters(string text)
        {
            return System.Text.RegularExpressions.Regex.Replace(text, @"[\W]", "");
        }

        ///<summary>
        /// Helper method that will encode a string for use as XML text.
        ///</summary>
        [ComVisible(true)]
        public static string XmlEncodeString(string value)
        {
            XmlDocument doc = new XmlDocument();
            XmlElement el = doc.CreateElement("Str");
            el.InnerText = value;
            return el.InnerXml;
        }

        ///<summary>
        /// Helper method used to remove all non-printable characters from a string.
        ///</summary>
        [ComVisible(true)]
        public static string RemoveNonPrintableCharacters(string text)
        {
            return System.Text.RegularExpressions.Regex.Replace(text, @"[\x01-\x1F]", "");
        }

        ///<summary>
        /// Helper method used to remove all non-ascii characters from a string.
        ///</summary>
        [ComVisible(true)]
        public static string RemoveNonAsciiCharacters(string text)
        {
            return System.Text.RegularExpressions.Regex.Replace(text, @"[^\x00-\x7F]", "");
        }

        ///<summary>
        /// Helper method used to retrieve a month name from the number (supplied as an argument)
        ///</summary>
        [ComVisible(true)]
        public static string GetMonthName(int number)
        {
            DateTime date = new DateTime(2000, number, 1);
            return date.ToString("MMMM");
        }

        [ComVisible(true)]
        public static string GetMonthShortName(int number)
        {
            DateTime date = new DateTime(2000, number, 1);
            return date.ToString("MMM");
        }

        /// <summary>
        /// Day number is zero based and starts on Monday
        /// </summary>
        [Description("Day number is zero based and starts on Monday")]
        [ComVisible(true)]
        public static string GetWeekDay(int dayNumber)
        {
            DateTime date = new DateTime(2010,11,(dayNumber+1));
            return date.ToString("dddd");
        }

        ///<summary>
        /// Helper method used to retrieve the exception information contained
        /// in the Exception object including line numbers from the PDB file.
        ///</summary>
        [Description("Returns full details about the exception in a formatted string")]
        internal static string GetExceptionDetails(Exception ex)
        {
            StackTrace trace = new StackTrace(ex, true);
            StackFrame frame = trace.GetFrame(0);

            StringBuilder sb = new StringBuilder();

            sb.Append(string.Format("Error Message:{1}{0}{1}{1}", ex.Message, Environment.NewLine));
            if (frame != null)
            {
                try
                {
                    sb.Append(string.Format("File Name: {0}{1}", trace.GetFrame(0).GetFileName(), Environment.NewLine));
                    sb.Append(string.Format("Method Name: {0}{1}", trace.GetFrame(0).GetMethod().Name, Environment.NewLine));
                    sb.Append(string.Format("Line Number: {0}{1}", trace.GetFrame(0).GetFileLineNumber(), Environment.NewLine));
                    sb.Append(string.Format("Column: {0}{1}{1}", trace.GetFrame(0).GetFileColumnNumber(), Environment.NewLine));
                }
                catch(Exception)
                {}
            }
            sb.Append(string.Format("Stack Trace:{1}{0}", ex.StackTrace, Environment.NewLine));

            return sb.ToString();
        }

        ///<summary>
        /// Returns true if the key presses are for changing the text within the text box... false 
        /// if we don't need to be concerned about text changing or selecting
        ///</summary>
        /// <remarks>
        /// 16 Shift | 17 Control | 18 Alt | 19 Pause | 20 Caps Lock | 27 Escape | 33 Page up | 
        /// 34 Page down | 35 End | 36 Home | 44 Print Screen | 45 Insert | 91 Windows | 
        /// 112-123 f1-f12 | 144 Num Lock | 145 Scroll Lock
        ///</remarks> 
        [ComVisible(true)]
        public static bool IsKeyTextChanging(int keyValue)
        {
            switch (keyValue)
            {
                case 16:
                case 17:
                case 18:
                case 19:
                case 20:
                case 27:
                case 33:
                case 34:
                case 35:
                case 36:
                case 44:
                case 45:
                case 91:
                case 112:
                case 113:
                case 114:
                case 115:
                case 116:
                case 117:
                case 118:
                case 119:
                case 120:
                case 121:
                case 122:
                case 123:
                case 144:
                case 145:
                    return false;

                default:
                    return true;
            }
        }

        [ComVisible(true)]
        public static eDataType GetDataTypeFomType(Type type)
        {
            if (type == typeof(bool))
                return eDataType.Boolean;

            if (type == typeof(byte) || type == typeof(Int16) || type == typeof(Int32) || type == typeof(Int64))
                return eDataType.Integer;

            if (type == typeof(decimal) || type == typeof(float) || type == typeof(double))
                return eDataType.Float;

            if (type == typeof(DateTime))
                return eDataType.DateTime;

            if (type == typeof(object))
                return eDataType.Unknown;

            if (type == typeof(Guid))
                return eDataType.GUID;

            if (type == typeof(string) || type == typeof(char))
                return eDataType.Text;

            return eDataType.Unknown;
        }

        ///<summary>
        /// Retrieves the data type from the database type name passed in (dbType).
        ///</summary>
        [ComVisible(true)]
        public static eDataType GetDataTypeFromDbType(string dbType)
        {
            switch (dbType)
            {
                case "DBTYPE_STR":
                case "DBTYPE_BSTR":
                case "DBTYPE_CHAR":
                case "DBTYPE_WCHAR":
                case "DBTYPE_VARCHAR":
                case "DBTYPE_WVARCHAR":
                    return eDataType.Text;

                case "DBTYPE_LONGVARCHAR":
                case "DBTYPE_WLONGVARCHAR":
                    return eDataType.Memo;

                case "DBTYPE_BOOL":
                    return eDataType.Boolean;

                case "DBTYPE_GUID":
                    return eDataType.GUID;

                case "DBTYPE_DATE":
                case "DBTYPE_DBDATE":
                case "DBTYPE_DBTIME":
                case "DBTYPE_DBTIMESTAMP":
                    return eDataType.DateTime;

                case "DBTYPE_I1":
                case "DBTYPE_I2":
                case "DBTYPE_I4":
                case "DBTYPE_I8":
                case "DBTYPE_UI1":
                case "DBTYPE_UI2":
                case "DBTYPE_UI4":
                case "DBTYPE_UI8":
                case "DBTYPE_VARNUMERIC":
                case "DBTYPE_NUMERIC":
                    return eDataType.Integer;

                case "DBTYPE_R4":
                case "DBTYPE_R8":
                case "DBTYPE_DECIMAL":
                case "DBTYPE_CY":
                    return eDataType.Float;

                case "DBTYPE_UDT":
                case "DBTYPE_BYTES":
                case "DBTYPE_BINARY":
                case "DBTYPE_VARBINARY":
                case "DBTYPE_LONGVARBINARY":
                    return eDataType.BLOB;

                default:
                    return eDataType.Text;
            }
        }

        ///<summary>
        /// Rounds a number up to the number of decimal places given, so 2.341
        /// to 2 places gives 2.35.
        ///</summary>
        [ComVisible(true)]
        public static double RoundUp(double value, int decimalPlaces)
        {
            double f = Math.Floor(value);
            if (Convert.ToDouble(Convert.ToInt32(f)) == value)
                return Convert.ToInt32(value);

            // Decimal keeps 1.1 * 100 at 110, where a double gives 110.00000000000001.
            decimal factor = (decimal)Math.Pow(10, decimalPlaces);
            decimal val = Math.Ceiling((decimal)value * factor);

            return (double)(val / factor);
        }

        ///<summary>
        /// Displays an OpenFileDialog Box and returns the full filepath
        /// of the file selected if one was selected or an empty string.
        ///</summary>
        [ComVisible(true)]
        public static string BrowseForFile()
        {
            return BrowseForFile("", "", false).FirstOrDefault();
        }

        ///<summary>
        /// Displays an OpenFileDialog Box and returns the full filepath
        /// of the file selected if one was selected or an empty string.
        ///</summary>
        [ComVisible(true)]
        public static string BrowseForFile(string dialogTitle)
        {
            return BrowseForFile(dialogTitle, "", false).FirstOrDefault();
        }

        ///<summary>
        /// Displays an OpenFileDialog Box and returns the full filepath
        /// of the file selected if one was selected or an empty string.
        ///</summary>
        [ComVisible(true)]
        public static string BrowseForFile(string dialogTitle, string filter)
        {
            return BrowseForFile(dialogTitle, filter, false).FirstOrDefault();
        }

        [ComVisible(true)]
        public static string[] BrowseForFile(bool multiSelect)
        {
            return BrowseForFile("", "", multiSelect);
        }

        [ComVisible(true)]
        public static string[] BrowseForFile(string dialogTitle, bool multiSelect)
        {
            return BrowseForFile(dialogTitle, "", multiSelect);
        }

        ///<summary>
        /// Displays an OpenFileDialog Box and returns the full filepath
        /// of the file selected if one was selected or an empty string.
        ///</summary>
        [ComVisible(true)]
        public static string[] BrowseForFile(string dialogTitle, string filter, bool multiSelect)
        {
            OpenFileDialog browse = new OpenFileDialog();
            if(filter != "")
            {
                browse.Filter = filter;
                browse.FilterIndex = 0;
            }

            if(dialogTitle != "")
                browse.Title = dialogTitle;

            browse.Multiselect = multiSelect;
            if (browse.ShowDialog() == DialogResult.OK)
                return browse.FileNames;

            return new string[]{};
        }

        ///<summary>
        /// Helper method that detects if the computer is connected
        /// to the Internet.
        ///</summary>
        [ComVisible(true)]
        public static bool IsConnectedToInternet()
        {
            int flags;
            return WinAPI.InternetGetConnectedState(out flags, 0);
        }

        [ComVisible(true)]
        public static string GetDuplicateItemErrorMessage(string name, string typeName)
        {
            return string.Format("The name '{0}' conflicts with an existing {1}.", name, typeName);
        }

        ///<summary>
        /// Method used to recursively retrieve all folder from the folder path specified
        /// as a List<string>.
        ///</summary>
        [ComVisible(true)]
        public static List<string> GetAllFolders(string folderPath)
        {
            return FolderIterator.GetAllFolders(folderPath);
        }

        /// <summary>
        /// Retrieves a list of all files names from the folder path specified.
        /// </summary>
        [Description("Retrieves a list of all files names from the folder path specified.")]
        [ComVisible(true)]
        public static List<string> GetAllFiles(string folderPath)
        {
            return GetAllFiles(folderPath, false);
        }

        /// <summary>
        /// Retrieves a list of all files names from the folder path specified.
        /// </summary>
        [Description("Retrieves a list of all files names from the folder path specified.")]
        [ComVisible(true)]
        public static List<string> GetAllFiles(string folderPath, bool iterateSubFolders)
        {
            List<string> files = new List<string>();

            if (iterateSubFolders)
            {
                List<string> subFolders = GetAllFolders(folderPath);

                foreach (string folder in subFolders)
                    files.AddRange(FileIterator.GetAllFiles(folder));
            }
            else
                files.AddRange(FileIterator.GetAllFiles(folderPath));

            return files;
        }

        ///<summary>
        /// Returns the applications base directory by stepping out of the 
        /// \bin\Debug or \bin\Release paths.
        ///</summary>
        [ComVisible(true)]
        public static string GetAppPath()
        {
            string basePath = AppDomain.CurrentDomain.BaseDirectory;
            System.IO.DirectoryInfo dirInfo = new System.IO.DirectoryInfo(basePath);
            if (basePath.EndsWith("Debug\\") || basePath.EndsWith("Release\\"))
                basePath = dirInfo.Parent.Parent.Parent.FullName;

            return basePath;
        }

        ///<summary>
        /// Method used to convert the eDirection enumerator to its sql equivalent.
        ///</summary>
        [ComVisible(true)]
        public static string GetDirectionText(eDirection direction)
        {
            switch (direction)
            {
                case eDirection.Ascending:
                    return "ASC";
                default:
                    return "DESC";
            }
        }

        /// <summary>
        /// Helper method that indicates if the application is loaded in design mode or not.
        /// Used to detect if running within Visual Studio 2005 or later.
        /// </summary>
        [ComVisible(true)]
        public static bool IsDesignMode()
        {
            return Process.GetCurrentProcess().ProcessName.IndexOf("devenv") >= 0;
        }
    }
    #endregion
}
