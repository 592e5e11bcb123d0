/*
 * Adds extension methods that bridge reflection, ADO.NET data and WinForms UI helpers. Most data
 * helpers rely on SetProperty: readers, DataRows, DataTables and other objects copy values into
 * entities by matching column or property names to public property names, converting each value to
 * the property's underlying type. ToDataTable<T> goes the other way, turning an entity list into a
 * typed DataTable. Many copy paths catch and discard per-property errors, so a mismatched name or
 * failed conversion leaves that property unchanged. Exception formatting shares two static fields
 * between GetExceptionFullDetails and its recursive helper; a call must reset them before the
 * recursion runs.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Data.OleDb;
using System.Data.SqlClient;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace DraroTro.Library
{
    #region Extenders

    [DebuggerNonUserCode]
    [ComVisible(true)]
    public static class Extensions
    {
        /// <summary>
        /// Text built up across the recursive GetExceptionDetailsInterative calls;
        /// GetExceptionFullDetails replaces it with a new builder before each run.
        /// </summary>
        internal static StringBuilder exceptionTextBuilder;
        /// <summary>
        /// Depth of the exception currently being written: 1 for the outermost, then one more per
        /// inner exception. GetExceptionFullDetails resets it to 0 and each recursion level
        /// increments it.
        /// </summary>
        internal static int exceptionNumber;

        #region Reflection Methods

        /// <summary>
        /// Unwraps Nullable&lt;T&gt; to T, so an int? property reports Int32. Any other type,
        /// including other generic types such as List&lt;string&gt;, is returned unchanged.
        /// </summary>
        [ComVisible(true)]
        public static Type GetPropertyType(this PropertyInfo propInfo)
        {
            if (propInfo.PropertyType.IsGenericType && propInfo.PropertyType.GetGenericTypeDefinition().Equals(typeof(Nullable<>)))
                return propInfo.PropertyType.GetGenericArguments()[0];

            return propInfo.PropertyType;
        }

        /// <summary>
        /// Matches the name exactly and case-sensitively against the object's public properties and
        /// returns the first match's type, unwrapped from Nullable. It returns null when no
        /// property has that name.
        /// </summary>
        [ComVisible(true)]
        public static Type GetPropertyType(this object obj, string propertyName)
        {
            foreach (PropertyInfo prop in obj.GetType().GetProperties())
            {
                if (prop.Name == propertyName)
                {
                    return GetPropertyType(prop);
                }
            }

            return null;
        }

        [ComVisible(true)]
        public static PropertyInfo[] GetProperties(this object item)
        {
            return item.GetType().GetProperties();
        }

        /// <summary>
        /// Reads a property by name through Type.InvokeMember with an empty argument array. Lookup
        /// uses the runtime type of obj, so properties of a subclass are found even when the caller
        /// holds a base reference.
        /// </summary>
        [ComVisible(true)]
        public static object GetProperty(this object obj, string propertyName)
        {
            Type type = obj.GetType();
            return type.InvokeMember(propertyName, BindingFlags.GetProperty, null, obj, new object[] { });
        }

        /// <summary>
        /// Passes one argument to the property getter, which suits a one-parameter indexed
        /// property.
        /// </summary>
        [ComVisible(true)]
        public static object GetProperty(this object obj, string propertyName, object arg)
        {
            Type type = obj.GetType();
            return type.InvokeMember(propertyName, BindingFlags.GetProperty, null, obj, new object[] { arg });
        }

        [ComVisible(true)]
        public static object GetProperty(this object obj, string propertyName, params object[] args)
        {
            Type type = obj.GetType();
            return type.InvokeMember(propertyName, BindingFlags.GetProperty, null, obj, args);
        }

        /// <summary>
        /// Returns true as soon as a public property with exactly this case-sensitive name is
        /// found.
        /// </summary>
        [ComVisible(true)]
        public static bool HasProperty(this object obj, string propertyName)
        {
            foreach (PropertyInfo prop in obj.GetType().GetProperties())
            {
                if (prop.Name == propertyName)
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Compares names only, so any public method with that name counts, whatever its parameters
        /// or overloads.
        /// </summary>
        [ComVisible(true)]
        public static bool MethodExists(this object obj, string methodName)
        {
            Type type = obj.GetType();
            MethodInfo[] methods = type.GetMethods();

            foreach(MethodInfo method in methods)
            {
                if(method.Name == methodName)
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Stops at the first property whose name matches exactly. When no property has that name,
        /// the method does nothing and raises no error.
        /// </summary>
        [ComVisible(true)]
        public static void SetProperty(this object obj, string propertyName, object value)
        {
            foreach (PropertyInfo prop in obj.GetType().GetProperties())
            {
                if (prop.Name == propertyName)
                {
                    object convertedValue = null;

                    // Conversion targets the underlying type, so a Nullable<int> property receives
                    // an Int32 that is then boxed into it.
                    Type targetType = prop.GetPropertyType();

                    // A database null leaves a value type empty: null, or the type's default.
                    if (value is DBNull && targetType.IsValueType)
                    {
                        convertedValue = null;
                    }
                    else if (targetType.BaseType == typeof(Enum))
                    {
                        // The value's text is parsed, so both an enum name such as "Active" and a
                        // numeric string such as "2" resolve to a member value.
                        convertedValue = Enum.Parse(targetType, value.ToString());
                    }
                    else
                    {
                        // Handles widening and narrowing between IConvertible types; for example,
                        // a decimal 5 from a database column becomes int 5 for an int property. A
                        // value that cannot be converted throws here and the property stays unset.
                        convertedValue = Convert.ChangeType(value, targetType);
                    }

                    prop.SetValue(obj, convertedValue, null);

                    break;
                }
            }
        }

        /// <summary>
        /// Calls a public method by name with the given arguments. InvokeMember chooses the
        /// overload from the argument types at run time.
        /// </summary>
        [ComVisible(true)]
        public static object InvokeMethod(this object obj, string methodName, object[] args)
        {
            Type type = obj.GetType();
            return type.InvokeMember(methodName, BindingFlags.InvokeMethod, null, obj, args);
        }

        [ComVisible(true)]
        public static object InvokeMethod(this object obj, string methodName, object arg)
        {
            Type type = obj.GetType();
            return type.InvokeMember(methodName, BindingFlags.InvokeMethod, null, obj, new object[]{arg});
        }

        [ComVisible(true)]
        public static object InvokeMethod(this object obj, string methodName)
        {
            Type type = obj.GetType();
            return type.InvokeMember(methodName, BindingFlags.InvokeMethod, null, obj, new object[] { });
        }

        #endregion

        #region Generic Data Methods

        /// <summary>
        /// Builds one T per reader row, matching column names to T's property names. A reader
        /// without rows gives null rather than an empty list, so callers must check for null. The
        /// reader is read to its end and left open.
        /// </summary>
        [ComVisible(true)]
        public static IList<T> ToList<T>(this OleDbDataReader reader)
        {
            List<T> result = new List<T>();
            // Counts rows from 1 so the error message gives a human-readable row position.
            int rowIndex = 1;

            if (reader.HasRows)
            {
                while (reader.Read())
                {
                    try
                    {
                        T entity = Activator.CreateInstance<T>();
                        // The descriptor collection depends only on T, so it is the same on every
                        // row.
                        PropertyDescriptorCollection props = TypeDescriptor.GetProperties(typeof(T));

                        foreach (PropertyDescriptor prop in props)
                        {
                            object value;

                            try
                            {
                                // GetOrdinal throws when no column has the property's name. The
                                // catch skips that property, so entity properties without a
                                // matching column keep their constructor defaults.
                                value = reader.GetValue(reader.GetOrdinal(prop.Name));
                            }
                            catch (Exception)
                            {
                                continue;
                            }

                            entity.SetProperty(prop.Name, value);
                        }

                        result.Add(entity);
                    }
                    catch(Exception ex)
                    {
                        // Any failure in creating or filling the entity ends the whole read. Only
                        // the original message is kept, prefixed with the row number; for example,
                        // a failed conversion on the third row reports "row 3".
                        throw new Exception(string.Format("ToList() Method failed. Error creating list at row {0}. {1}", rowIndex.ToString(), ex.Message));
                    }

                    rowIndex++;
                }

                return result;
            }

            return null;
        }

        /// <summary>
        /// Same logic as the OleDbDataReader version: returns null on no rows, skips properties
        /// without a matching column, and stops at the first row that fails with that row's number.
        /// </summary>
        [ComVisible(true)]
        public static IList<T> ToList<T>(this SqlDataReader reader)
        {
            List<T> result = new List<T>();
            int rowIndex = 1;

            if (reader.HasRows)
            {
                while (reader.Read())
                {
                    try
                    {
                        T entity = Activator.CreateInstance<T>();
                        PropertyDescriptorCollection props = TypeDescriptor.GetProperties(typeof(T));

                        foreach (PropertyDescriptor prop in props)
                        {
                            object value;

                            try
                            {
                                // A property with no matching column is skipped; the rest of the
                                // row is still filled.
                                value = reader.GetValue(reader.GetOrdinal(prop.Name));
                            }
                            catch (Exception )
                            {
                                continue;
                            }

                            entity.SetProperty(prop.Name, value);
                        }

                        result.Add(entity);
                    }
                    catch (Exception ex)
                    {
                        // The row number counts from 1, and only the message of the inner failure
                        // is carried over.
                        throw new Exception(string.Format("ToList() Method failed. Error creating list at row {0}. {1}", rowIndex.ToString(), ex.Message));
                    }

                    rowIndex++;
                }

                return result;
            }

            return null;
        }

        #endregion

        #region Entity Specifid Methods

        /// <summary>
        /// Classifies by the namespace of the property's declared type. The copy methods below use
        /// it to skip properties holding related entities or LINQ-to-SQL types such as EntitySet
        /// and EntityRef.
        /// </summary>
        [ComVisible(true)]
        public static bool IsLinkedEntity(this PropertyInfo prop)
        {
            return IsLinkedEntity(prop.PropertyType.Namespace);
        }

        [ComVisible(true)]
        public static bool IsLinkedEntity(this DataColumn col)
        {
            return IsLinkedEntity(col.DataType.Namespace);
        }

        /// <summary>
        /// Only exact namespace matches count. A type in a sub-namespace, or a type with no
        /// namespace (null), falls to the default and returns false.
        /// </summary>
        private static bool IsLinkedEntity(string nameSpace)
        {
            switch (nameSpace)
            {
                case "DataAccessLayer.Entities":
                case "System.Data.Linq":
                    return true;

                default:
                    return false;
            }
        }

        /// <summary>
        /// Copies with updatePrimaryKey false, so properties whose names end in "key" keep their
        /// current values.
        /// </summary>
        [ComVisible(true)]
        public static void UpdatePropertiesFrom(this object objectToUpdate, object newObject)
        {
            UpdatePropertiesFrom(objectToUpdate, newObject, false);
        }

        /// <summary>
        /// Calls the four-argument overload with a null ignore list, so every non-linked property
        /// is copied.
        /// </summary>
        [ComVisible(true)]
        public static void UpdatePropertiesFrom(this object objectToUpdate, object newObject, BindingFlags flags)
        {
            UpdatePropertiesFrom(objectToUpdate, newObject, flags, null);
        }

        /// <summary>
        /// Copies each public property of the target from the same-named property of newObject
        /// through GetProperty and SetProperty. A property whose name ends in "key" in any case,
        /// such as "ibuskey", is skipped unless updatePrimaryKey is true.
        /// </summary>
        [ComVisible(true)]
        public static void UpdatePropertiesFrom(this object objectToUpdate, object newObject, bool updatePrimaryKey)
        {
            foreach (PropertyInfo prop in objectToUpdate.GetType().GetProperties())
            {
                if (updatePrimaryKey || !prop.Name.EndsWith("key", StringComparison.CurrentCultureIgnoreCase))
                {
                    if (!IsLinkedEntity(prop))
                    {
                        // A source object lacking the property, or a value that fails conversion,
                        // throws. The empty catch drops only that property and the loop continues
                        // with the next.
                        try
                        {
                            objectToUpdate.SetProperty(prop.Name, newObject.GetProperty(prop.Name));
                        }
                        catch (Exception)
                        {
                        }
                    }
                }
            }
        }

        [ComVisible(true)]
        public static void UpdatePropertiesFrom(this object objectToUpdate, object newObject, params string[] propertiesToIgnore)
        {
            UpdatePropertiesFrom(objectToUpdate, newObject, BindingFlags.Default, propertiesToIgnore);
        }

        /// <summary>
        /// Ignore-list names are compared with exact, case-sensitive string equality against
        /// property names. A null list means nothing is ignored. Unlike the bool overload, key
        /// properties are copied here.
        /// </summary>
        [ComVisible(true)]
        public static void UpdatePropertiesFrom(this object objectToUpdate, object newObject, BindingFlags flags, params string[] propertiesToIgnore)
        {
            foreach (PropertyInfo prop in objectToUpdate.GetType().GetProperties())
            {
                if (propertiesToIgnore == null || !propertiesToIgnore.ToList().Exists(p => p.Equals(prop.Name)))
                {
                    if (!IsLinkedEntity(prop))
                    {
                        try
                        {
                            objectToUpdate.SetProperty(prop.Name, newObject.GetProperty(prop.Name));
                        }
                        catch (Exception)
                        {
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Each property name is used as a column name. row[name] throws for a missing column, and
        /// the empty catch then leaves that property unchanged, so the row may hold fewer or more
        /// columns than the object has properties.
        /// </summary>
        [ComVisible(true)]
        public static void UpdatePropertiesFromDataRow(this object objectToUpdate, DataRow row)
        {
            foreach (PropertyInfo prop in objectToUpdate.GetType().GetProperties())
            {
                if (!IsLinkedEntity(prop))
                {
                    try
                    {
                        objectToUpdate.SetProperty(prop.Name, row[prop.Name]);
                    }
                    catch (Exception)
                    {
                    }
                }
            }
        }

        #endregion

        #region String Utility Methods

        /// <summary>
        /// Quotes each field as a bracketed SQL Server identifier and joins them with commas. A
        /// closing bracket inside a name is doubled so it cannot end the identifier early; for
        /// example, {"Name", "a]b"} gives "[Name],[a]]b]".
        /// </summary>
        [ComVisible(true)]
        public static string ToSQLFieldString(this object[] fields)
        {
            StringBuilder builder = new StringBuilder();

            foreach (object fld in fields)
            {
                if (builder.Length > 0)
                {
                    builder.Append(",");
                }

                builder.Append(string.Format("[{0}]", fld.ToString().Replace("]", "]]")));
            }

            return builder.ToString();
        }

        [ComVisible(true)]
        public static string ToCommaDelimitedString(this List<string> fields)
        {
            return ToCommaDelimitedString(fields.ToArray(), "");
        }

        [ComVisible(true)]
        public static string ToCommaDelimitedString(this List<string> fields, string surroundWithText)
        {
            return ToCommaDelimitedString(fields.ToArray(), surroundWithText);
        }

        [ComVisible(true)]
        public static string ToCommaDelimitedString(this string[] fields)
        {
            return ToCommaDelimitedString(fields, "");
        }

        /// <summary>
        /// Wraps each field in surroundWithText on both sides and joins with commas: {"a","b"} with
        /// "'" gives "'a','b'". The comma depends on the builder already having text, so with no
        /// surround text an empty first entry adds nothing and no comma follows it: {"", "b"} gives
        /// "b".
        /// </summary>
        [ComVisible(true)]
        public static string ToCommaDelimitedString(this string[] fields, string surroundWithText)
        {
            StringBuilder builder = new StringBuilder();

            foreach (string fld in fields)
            {
                if (builder.Length > 0)
                {
                    builder.Append(",");
                }

                builder.Append(string.Format("{1}{0}{1}", fld, surroundWithText));
            }

            return builder.ToString();
        }

        /// <summary>
        /// Doubles each single quote before wrapping, so O'Neil becomes 'O''Neil' as a SQL string
        /// literal. A null entry stays null and string.Format writes it as empty text, giving ''.
        /// </summary>
        [ComVisible(true)]
        public static string ToSqlCommaDelimitedString(this string[] fields)
        {
            return ToCommaDelimitedString(fields.Select(fld => fld == null ? null : fld.Replace("'", "''")).ToArray(), "'");
        }

        [ComVisible(true)]
        public static string ToSqlCommaDelimitedString(this List<string> fields)
        {
            return ToSqlCommaDelimitedString(fields.ToArray());
        }

        #endregion

        #region Database Synchronization Methods

        /// <summary>
        /// Translates an OLE DB type name reported by the reader into a SQL Server column type
        /// name. Any OLE DB type not listed, such as DBTYPE_I2 or DBTYPE_WVARCHAR, gives an empty
        /// string, which leaves that column definition without a type.
        /// </summary>
        [ComVisible(true)]
        public static string GetDBType(this OleDbDataReader reader, int index)
        {
            string result = "";
            
            string dataTypeName = reader.GetDataTypeName(index);

            switch (dataTypeName)
            {
                case "DBTYPE_BOOL":
                    result = "bit";
                    break;

                case "DBTYPE_CY":
                    result = "money";
                    break;

                case "DBTYPE_DBTIMESTAMP":
                    result = "datetime";
                    break;

                case "DBTYPE_GUID":
                    result = "uniqueidentifier";
                    break;

                case "DBTYPE_LONGVARCHAR":
                    result = "text";
                    break;

                // DBTYPE_NUMERIC maps to float, not to a SQL numeric type with precision and
                // scale.
                case "DBTYPE_NUMERIC":
                    result = "float";
                    break;

                case "DBTYPE_VARCHAR":
                    result = "varchar";
                    break;

                case "DBTYPE_I4":
                    result = "int";
                    break;
            }

            return result;
        }

        /// <summary>
        /// Produces a column definition list such as "Id int,Name varchar" for the reader's columns
        /// in ordinal order. Names are written without brackets, and varchar is emitted without a
        /// length.
        /// </summary>
        [ComVisible(true)]
        public static string GetSQLColumnDefs(this OleDbDataReader reader)
        {
            StringBuilder result = new StringBuilder();

            for (int fieldIndex = 0; fieldIndex < reader.FieldCount; fieldIndex++)
            {
                string columnName = reader.GetName(fieldIndex);
                string dbType = reader.GetDBType(fieldIndex);

                if (fieldIndex > 0)
                {
                    result.Append(",");
                }

                result.Append(string.Format("{0} {1}", columnName, dbType));
            }

            return result.ToString();
        }

        /// <summary>
        /// Creates a comma separated list of the column names found in the data reader.
        /// </summary>
        [ComVisible(true)]
        public static string GetSQLColumnNames(this OleDbDataReader reader)
        {
            StringBuilder result = new StringBuilder();

            for (int fieldIndex = 0; fieldIndex < reader.FieldCount; fieldIndex++)
            {
                string columnName = reader.GetName(fieldIndex);

                if (fieldIndex > 0)
                {
                    result.Append(",");
                }

                // Names are written as reported, with no brackets or escaping.
                result.Append(string.Format("{0}", columnName));
            }

            return result.ToString();
        }
        
        #endregion

        #region Product Specific Methods

        /// <summary>
        /// Maps each enum member to its table or view name in the product database. A member not
        /// listed throws, so a newly added eTable member needs a case here and in GetLookupKey.
        /// </summary>
        [ComVisible(true)]
        public static string ToDraroTroTableName(this eTable table)
        {
            switch (table)
            {
                case eTable.Businesses:
                    return "pbus";

                case eTable.Contacts:
                    return "pcontact";

                case eTable.SalesOpportunities:
                    return "pproduct";

                case eTable.Activities:
                    return "ptickler";

                case eTable.Accounts:
                    return "vw_pclientinfo";

                case eTable.Addresses:
                    return "paddress";

                case eTable.MultiPickerValues:
                    return "plist";

                case eTable.PensionDirectoryAssetSummary:
                    return "passtall";

                case eTable.PensionDirectoryAssetDetails:
                    return "passet";

                case eTable.LinkedRelationships:
                    return "plink";

                case eTable.ActivityAdditionalContacts:
                    return "pticklercontacts";

                default:
                    throw new Exception(string.Format("Unknown table {0}", table.ToString()));
            }
        }

        [ComVisible(true)]
        public static string GetName(this eTable table)
        {
            return table.ToString();
        }

        /// <summary>
        /// Gives the key column used to look up rows of the table: business-level tables use
        /// ibuskey, activity tables icomkey, and address and pick-list tables ibusconkey. A member
        /// not listed throws.
        /// </summary>
        [ComVisible(true)]
        public static string GetLookupKey(this eTable table)
        {
            switch (table)
            {
                case eTable.Businesses:
                case eTable.Contacts:
                case eTable.SalesOpportunities:
                case eTable.Accounts:
                case eTable.PensionDirectoryAssetSummary:
                case eTable.PensionDirectoryAssetDetails:
                case eTable.LinkedRelationships:
                    return "ibuskey";

                case eTable.Activities:
                case eTable.ActivityAdditionalContacts:
                    return "icomkey";

                case eTable.Addresses:
                case eTable.MultiPickerValues:
                    return "ibusconkey";

                default:
                    throw new Exception(string.Format("Unknown table {0}", table.ToString()));
            }
        }

        #endregion
        
        #region Data Table Extensions

        /// <summary>
        /// Builds one column per public property of T, then one row per item. The
        /// List&lt;string&gt; check uses the runtime type of data, so only a List&lt;string&gt; or
        /// a subclass gets the single "Value" column; a string[] takes the property path and yields
        /// a Length column.
        /// </summary>
        [ComVisible(true)]
        public static DataTable ToDataTable<T>(this IList<T> data)
        {
            PropertyDescriptorCollection props = TypeDescriptor.GetProperties(typeof(T));
            DataTable table = new DataTable();

            int propertyCount = 0;

            if (typeof(List<string>).IsAssignableFrom(data.GetType()))
            {
                table.Columns.Add("Value");

                foreach (T item in data)
                {
                    DataRow row = table.NewRow();

                    row[0] = item;

                    table.Rows.Add(row);
                }
            }
            else
            {
                for (int i = 0; i < props.Count; i++)
                {
                    PropertyDescriptor prop = props[i];

                    DataColumn col;

                    // DataColumn does not accept Nullable<T> as a data type, so the nullable
                    // branch unwraps int? to Int32. Other generic types are passed through as they
                    // are.
                    if (!prop.PropertyType.IsGenericType)
                    {
                        col = new DataColumn(prop.Name, prop.PropertyType);
                        propertyCount++;
                    }
                    else if (prop.PropertyType.GetGenericTypeDefinition().Equals(typeof(Nullable<>)))
                    {
                        col = new DataColumn(prop.Name, Nullable.GetUnderlyingType(prop.PropertyType));
                        propertyCount++;
                    }
                    else
                    {
                        col = new DataColumn(prop.Name, prop.PropertyType);
                        propertyCount++;
                    }

                    // The caption comes from Labels.GetLabel for the column name, and
                    // GetColumnInfos later reads it back as the display text.
                    col.Caption = Labels.GetLabel(col.ColumnName);

                    table.Columns.Add(col);
                }

                foreach (T item in data)
                {
                    DataRow row = table.NewRow();

                    foreach (DataColumn col in table.Columns)
                    {
                        // Columns were created from these same descriptors, so each column name
                        // finds its property.
                        PropertyDescriptor prop = props[col.ColumnName];

                        try
                        {
                            row[col] = prop.GetValue(item);
                        }
                        catch (Exception)
                        {
                            // When the getter throws, a fallback fills the cell by column type:
                            // false for bool, empty text for string and char, a DateTime
                            // conversion or 1900-01-01 for dates, and DBNull for numbers and other
                            // types.
                            switch (col.DataType.ToString())
                            {
                                case "System.Boolean":
                                    row[col] = false;
                                    break;

                                case "System.Int16":
                                case "System.Int32":
                                case "System.Int64":
                                    row[col] = DBNull.Value;
                                    break;

                                case "System.Byte":
                                case "System.Decimal":
                                case "System.Double":
                                case "System.Single":
                                    row[col] = DBNull.Value;
                                    break;

                                case "System.DateTime":
                                    try
                                    {
                                        DateTime result = Convert.ToDateTime(prop.GetValue(item));

                                        row[col] = result;
                                    }
                                    catch (Exception)
                                    {
                                        row[col] = new DateTime(1900, 1, 1);
                                    }

                                    break;

                                case "System.String":
                                case "System.Char":
                                    row[col] = "";
                                    break;

                                default:
                                    row[col] = DBNull.Value;
                                    break;
                            }
                        }

                        // The value is read a second time after any fallback. If that read
                        // succeeds it overwrites the fallback; if it throws again the empty catch
                        // keeps the fallback in the cell.
                        if (prop.PropertyType.FullName == "System.DateTime")
                        {
                            try
                            {
                                DateTime result = Convert.ToDateTime(prop.GetValue(item));

                                row[col] = result;
                            }
                            catch(Exception)
                            {
                            }
                        }
                        else
                        {
                            try
                            {
                                row[col] = prop.GetValue(item);
                            }
                            catch (Exception)
                            {
                            }
                        }
                    }

                    table.Rows.Add(row);
                }   
            }

            return table;
        }

        /// <summary>
        /// Fills entities with ignoreErrors true, so columns that match no property or fail
        /// conversion are skipped silently.
        /// </summary>
        [ComVisible(true)]
        public static T ToEntity<T>(this DataRow row)
        {
            return ToEntity<T>(row, true);
        }

        /// <summary>
        /// Creates T through its public parameterless constructor, then sets one property per
        /// column name. With ignoreErrors false, the first conversion failure propagates and no
        /// entity is returned.
        /// </summary>
        [ComVisible(true)]
        public static T ToEntity<T>(this DataRow row, bool ignoreErrors)
        {
            T entity = Activator.CreateInstance<T>();

            foreach (DataColumn col in row.Table.Columns)
            {
                if (ignoreErrors)
                {
                    try
                    {
                        entity.SetProperty(col.ColumnName, row[col]);
                    }
                    catch (Exception)
                    {
                    }
                }
                else
                {
                    entity.SetProperty(col.ColumnName, row[col]);
                }
            }

            return entity;
        }

        [ComVisible(true)]
        public static IList<T> ToList<T>(this DataTable data)
        {
            return ToList<T>(data, false, true);
        }

        [ComVisible(true)]
        public static IList<T> ToList<T>(this DataTable data, bool modifiedOnly)
        {
            return ToList<T>(data, modifiedOnly, true);
        }
        
        /// <summary>
        /// With modifiedOnly true, every row whose RowState is not Unchanged is kept, so Added,
        /// Modified and Deleted rows all pass. The defaults are all rows and ignoring per-column
        /// errors.
        /// </summary>
        [ComVisible(true)]
        public static IList<T> ToList<T>(this DataTable data, bool modifiedOnly, bool ignoreErrors)
        {
            List<T> result = new List<T>();

            foreach (DataRow row in data.Rows)
            {
                if (!modifiedOnly || row.RowState != DataRowState.Unchanged)
                {
                    T entity = row.ToEntity<T>(ignoreErrors);

                    result.Add(entity);
                }
            }

            return result;
        }

        [ComVisible(true)]
        public static List<ColumnInfo> GetColumnInfos(this DataTable table)
        {
            List<ColumnInfo> result = new List<ColumnInfo>();

            foreach (DataColumn col in table.Columns)
            {
                // The caption supplies the display text, and the column name is the fallback when
                // the caption is null.
                result.Add(new ColumnInfo(col.ColumnName, (col.Caption != null) ? col.Caption : col.ColumnName, col.DataType));
            }
            
            return result;
        }

        #endregion

        #region String Extensions

        /// <summary>
        /// Returns the first numberOfWords words joined by single spaces. Runs of spaces create
        /// empty pieces, and those are skipped without being counted: "a  b c" with 2 gives "a b".
        /// When numberOfWords is zero or negative the count never matches, so the whole text comes
        /// back with single spaces.
        /// </summary>
        [ComVisible(true)]
        public static string SplitToWords(this string text, int numberOfWords)
        {
            StringBuilder builder = new StringBuilder();

            string[] words = Regex.Split(text, " ");
            int added = 0;

            for (int wordCount = 0; wordCount < words.Length; wordCount++)
            {
                string word = words[wordCount];

                if (!string.IsNullOrEmpty(word.Trim()))
                {
                    builder.Append(string.Format("{0} ", word));
                    added++;

                    if(added == numberOfWords)
                    {
                        return builder.ToString().Trim();
                    }
                }
            }

            return builder.ToString().Trim();
        }

        /// <summary>
        /// Capitalises the first letter of each word through the Visual Basic StrConv ProperCase
        /// conversion, with locale ID 0. Null or empty input gives an empty string.
        /// </summary>
        [ComVisible(true)]
        public static string ToProper(this string value)
        {
            if (string.IsNullOrEmpty(value))
            {
                return "";
            }

            return Microsoft.VisualBasic.Strings.StrConv(value, Microsoft.VisualBasic.VbStrConv.ProperCase, 0);
        }

        /// <summary>
        /// Returns the Form if the Control is docked/membor of a form else returns null.
        /// </summary>
        [ComVisible(true)]
        public static Form GetParentForm(this Control control)
        {
            if (control.TopLevelControl == null)
            {
                return null;
            }

            // TopLevelControl can be a non-Form top-level control, which is why the type is
            // checked before the cast.
            if (typeof(Form).IsAssignableFrom(control.TopLevelControl.GetType()))
            {
                return (Form)control.TopLevelControl;
            }

            return null;
        }

        [ComVisible(true)]
        public static System.Drawing.Drawing2D.GraphicsPath GetRoundedRectangle(this Rectangle rectangle, float cornerRadius, int padding)
        {
            return MyGraphics.GetRoundedRectangle(rectangle, cornerRadius, padding);
        }

        /// <summary>
        /// Convert.ToInt32 rounds halves to the nearest even number, so 2.5 becomes 2 and 3.5
        /// becomes 4. Each edge is rounded separately, so the width is not recomputed from the
        /// rounded left and right.
        /// </summary>
        [ComVisible(true)]
        public static Rectangle ToRectangle(this RectangleF rectanglF)
        {
            return new Rectangle(Convert.ToInt32(rectanglF.Left), Convert.ToInt32(rectanglF.Top), Convert.ToInt32(rectanglF.Width), Convert.ToInt32(rectanglF.Height));
        }

        /// <summary>
        /// Numbers the week from Monday: Monday gives 0 and Sunday gives 6, unlike DayOfWeek, where
        /// Sunday is 0.
        /// </summary>
        [ComVisible(true)]
        public static int DayNumber(this DateTime date)
        {
            if (date.DayOfWeek == DayOfWeek.Monday)
            {
                return 0;
            }
            else if (date.DayOfWeek == DayOfWeek.Tuesday)
            {
                return 1;
            }
            else if (date.DayOfWeek == DayOfWeek.Wednesday)
            {
                return 2;
            }
            else if (date.DayOfWeek == DayOfWeek.Thursday)
            {
                return 3;
            }
            else if (date.DayOfWeek == DayOfWeek.Friday)
            {
                return 4;
            }
            else if (date.DayOfWeek == DayOfWeek.Saturday)
            {
                return 5;
            }
            else if (date.DayOfWeek == DayOfWeek.Sunday)
            {
                return 6;
            }
            else
            {
                return -1;
            }
        }

        [ComVisible(true)]
        public static bool IsEven(this int intValue)
        {
            // Tests the lowest bit. In two's complement this also holds for negatives: -4 & 1 is 0
            // (even) and -3 & 1 is 1 (odd).
            return ((intValue & 1) == 0); 
        }

        [ComVisible(true)]
        public static bool IsOdd(this int intValue)
        {
            return ((intValue & 1) == 1); 
        }

        [ComVisible(true)]
        public static string TrimEachWordTo(this string text, int numberOfChars)
        {
            return TrimEachWordTo(text, numberOfChars, "");
        }

        /// <summary>
        /// Cuts each space-separated word to numberOfChars and appends the suffix to every word,
        /// short or not, then a space. "abcdef gh" with 3 and "." gives "abc. gh. ", including the
        /// trailing space.
        /// </summary>
        [ComVisible(true)]
        public static string TrimEachWordTo(this string text, int numberOfChars, string suffix)
        {
            string[] words = text.Split(' ');

            StringBuilder builder = new StringBuilder();

            foreach (var word in words)
            {
                if (word.Length > numberOfChars)
                {
                    builder.Append(word.Substring(0, numberOfChars));
                }
                else
                {
                    builder.Append(word);
                }

                builder.Append(suffix);
                builder.Append(" ");
            }

            return builder.ToString();
        }

        /// <summary>
        /// Adds the suffix only when text is cut: "Hello world" with 5 and "..." gives "Hello...".
        /// Text of numberOfChars or fewer characters is returned unchanged, with no suffix.
        /// </summary>
        [ComVisible(true)]
        public static string TrimTo(this string text, int numberOfChars, string suffix)
        {
            if (text.Length > numberOfChars)
            {
                return string.Format("{0}{1}", text.Substring(0, numberOfChars), suffix);
            }

            return text;
        }

        /// <summary>
        /// Keeps the device name only up to its first '&amp;', then passes what is left to
        /// SharedFunctions.RemoveNonAlphaNumericCharacters before returning it.
        /// </summary>
        [ComVisible(true)]
        public static string GetXmlFriendlyDeviceName(this Screen screen)
        {
            string result = screen.DeviceName;

            if (result.IndexOf(@"&") >= 0)
            {
                result = result.Substring(0, result.IndexOf(@"&"));
            }

            result = SharedFunctions.RemoveNonAlphaNumericCharacters(result);

            return result;
        }

        /// <summary>
        /// Gives a string Contains that accepts a StringComparison, for example OrdinalIgnoreCase.
        /// </summary>
        [ComVisible(true)]
        public static bool Contains(this string text, string value, StringComparison comparisonType)
        {
            return text.IndexOf(value, comparisonType) >= 0;
        }

        /// <summary>
        /// With ignoreCase, oldValue is escaped so it matches as literal text. Each '$' in newValue
        /// is doubled so that text such as "$1" is inserted literally instead of being read as a
        /// group reference.
        /// </summary>
        [ComVisible(true)]
        public static string Replace(this string text, string oldValue, string newValue, bool ignoreCase)
        {
            if(ignoreCase)
            {
                return Regex.Replace(text, Regex.Escape(oldValue), newValue == null ? newValue : newValue.Replace("$", "$$"), RegexOptions.IgnoreCase);
            }
            else
            {
                return text.Replace(oldValue, newValue);
            }
        }

        #endregion
        
        #region IList Extensions

        [ComVisible(true)]
        public static string[] GetColumnNames(this DataTable table)
        {
            List<string> result = new List<string>();

            foreach (DataColumn col in table.Columns)
            {
                result.Add(col.ColumnName);
            }

            return result.ToArray();
        }

        /// <summary>
        /// Casts every element to T while enumerating. An element of another type throws
        /// InvalidCastException and no list is returned.
        /// </summary>
        [ComVisible(true)]
        public static List<T> ToList<T>(this IEnumerable collection)
        {
            List<T> result = new List<T>();

            IEnumerator enumerator = collection.GetEnumerator();

            while (enumerator.MoveNext())
            {
                T item = (T)enumerator.Current;

                result.Add(item);
            }

            return result;
        }

        /// <summary>
        /// Copies the elements into a List&lt;T&gt; first, so the query runs in memory over that
        /// snapshot and later changes to the source are not seen.
        /// </summary>
        [ComVisible(true)]
        public static IQueryable<T> AsQueryable<T>(this IEnumerable collection)
        {
            var list = collection.ToList<T>();

            return list.AsQueryable<T>();
        }

        #endregion

        #region File Info Extensions

        /// <summary>
        /// The extension checks below read FileInfo.Extension, which includes the leading dot, such
        /// as ".PDF". Case is ignored through either a culture-aware comparison or ToLower.
        /// </summary>
        [ComVisible(true)]
        public static string GetNameWithoutExtension(this FileInfo fileInfo)
        {
            return Path.GetFileNameWithoutExtension(fileInfo.FullName);
        }

        [ComVisible(true)]
        public static bool IsvCard(this FileInfo fileInfo)
        {
            return fileInfo.Extension.Equals(".vcf", StringComparison.CurrentCultureIgnoreCase);
        }

        [ComVisible(true)]
        public static bool IsOutlookMsg(this FileInfo fileInfo)
        {
            return fileInfo.Extension.Equals(".msg", StringComparison.CurrentCultureIgnoreCase);
        }

        [ComVisible(true)]
        public static bool IsEmlEmail(this FileInfo fileInfo)
        {
            return fileInfo.Extension.Equals(".eml", StringComparison.CurrentCultureIgnoreCase);
        }

        [ComVisible(true)]
        public static bool IsWordDocument(this FileInfo fileInfo)
        {
            return new string[] { ".doc", ".docx" }.Contains(fileInfo.Extension.ToLower());
        }

        [ComVisible(true)]
        public static bool IsExcelDocument(this FileInfo fileInfo)
        {
            return new string[] { ".xls", ".xlsx" }.Contains(fileInfo.Extension.ToLower());
        }

        [ComVisible(true)]
        public static bool IsPdf(this FileInfo fileInfo)
        {
            return fileInfo.Extension.Equals(".pdf", StringComparison.CurrentCultureIgnoreCase);
        }

        [ComVisible(true)]
        public static bool IsJpeg(this FileInfo fileInfo)
        {
            return new string[] { ".jpg", ".jpeg" }.Contains(fileInfo.Extension.ToLower());
        }

        [ComVisible(true)]
        public static bool IsPng(this FileInfo fileInfo)
        {
            return fileInfo.Extension.Equals(".png", StringComparison.CurrentCultureIgnoreCase);
        }

        [ComVisible(true)]
        public static bool IsGif(this FileInfo fileInfo)
        {
            return fileInfo.Extension.Equals(".gif", StringComparison.CurrentCultureIgnoreCase);
        }

        [ComVisible(true)]
        public static bool IsBitmap(this FileInfo fileInfo)
        {
            return fileInfo.Extension.Equals(".bmp", StringComparison.CurrentCultureIgnoreCase);
        }

        [ComVisible(true)]
        public static bool IsIcon(this FileInfo fileInfo)
        {
            return fileInfo.Extension.Equals(".ico", StringComparison.CurrentCultureIgnoreCase);
        }

        /// <summary>
        /// Icons are not counted as images here, although IsIcon exists.
        /// </summary>
        [ComVisible(true)]
        public static bool IsImage(this FileInfo fileInfo)
        {
            return fileInfo.IsJpeg() || fileInfo.IsPng() || fileInfo.IsGif() || fileInfo.IsBitmap();
        }

        #endregion

        #region Size Extensions

        /// <summary>
        /// Compares areas, not sides: 10x2 (20) is greater than 4x4 (16). Equal areas return false.
        /// </summary>
        [ComVisible(true)]
        public static bool IsGreaterThan(this Size size, Size comparison)
        {
            return size.Width * size.Height > comparison.Width * comparison.Height;
        }

        [ComVisible(true)]
        public static bool IsGreaterThan(this SizeF size, SizeF comparison)
        {
            return size.Width * size.Height > comparison.Width * comparison.Height;
        }

        #endregion
        
        #region Rectangle Extensions

        [ComVisible(true)]
        public static int GetArea(this Rectangle rectangle)
        {
            return rectangle.Size.Width * rectangle.Size.Height;
        }

        [ComVisible(true)]
        public static int GetArea(this Size size)
        {
            return size.Width * size.Height;
        }

        [ComVisible(true)]
        public static Rectangle Extend(this Rectangle rect, int value)
        {
            return Extend(rect, value, value);
        }

        /// <summary>
        /// Grows only toward the right and bottom; the top-left corner stays fixed.
        /// </summary>
        [ComVisible(true)]
        public static Rectangle Extend(this Rectangle rect, int width, int height)
        {
            return new Rectangle(rect.X, rect.Y, rect.Width + width, rect.Height + height);
        }

        /// <summary>
        /// Grows every side by value: (10,10,20,20) with 5 becomes (5,5,30,30). A negative value
        /// shrinks the rectangle on all sides.
        /// </summary>
        [ComVisible(true)]
        public static Rectangle ExtendAll(this Rectangle rect, int value)
        {
            return new Rectangle(rect.X - value, rect.Y - value, rect.Width + value * 2, rect.Height + value * 2);
        }

        /// <summary>
        /// Shifts the rectangle by the same amount along both axes, keeping its size.
        /// </summary>
        [ComVisible(true)]
        public static Rectangle Move(this Rectangle rect, int value)
        {
            return new Rectangle(rect.X + value, rect.Y + value, rect.Width, rect.Height);
        }

        [ComVisible(true)]
        public static Rectangle Move(this Rectangle rect, int x, int y)
        {
            return new Rectangle(rect.X + x, rect.Y + y, rect.Width, rect.Height);
        }

        #endregion

        #region Control Extensions

        /// <summary>
        /// Control.MousePosition is in screen coordinates, so it is converted to client coordinates
        /// before it is tested against the client rectangle.
        /// </summary>
        [ComVisible(true)]
        public static bool HasMouseFocus(this Control control)
        {
            Rectangle rect = control.ClientRectangle;

            return rect.Contains(control.PointToClient(Control.MousePosition));
        }

        #endregion

        #region Image Extensions

        /// <summary>
        /// Scales 0..1 opacity to a 0..255 alpha with banker's rounding: 0.5 gives 127.5, which
        /// rounds to 128. Values outside 0..1 are not clamped.
        /// </summary>
        [ComVisible(true)]
        public static int ToAlpha(this float Opacity)
        {
            return Convert.ToInt32(Opacity * 255);
        }

        [ComVisible(true)]
        public static Image ToOfficeButtonMask(this Image Image)
        {
            return ImageProcessor.CreateOfficeButtonMask(Image);
        }

        #endregion

        #region GDI

        /// <summary>
        /// Follows the ActiveControl chain from the parent form down through nested containers and
        /// reports whether the control appears anywhere on it.
        /// </summary>
        [ComVisible(true)]
        public static bool IsActiveControl(this Control control)
        {
            Control activeControl = null;

            try
            {
                // Without a parent form, GetParentForm returns null and the call throws. The catch
                // leaves activeControl null, so the method returns false.
                activeControl = control.GetParentForm().ActiveControl;
            }
            catch (Exception)
            {
            }
            
            // walk down through the nested active controls
            while (activeControl != null)
            {
                if (activeControl == control)
                    return true;

                try
                {
                    // The property is read by reflection because only container controls have
                    // ActiveControl. For a plain control the lookup throws, and the catch ends the
                    // walk.
                    activeControl = (Control)activeControl.GetProperty("ActiveControl");
                }
                catch (Exception)
                {
                    activeControl = null;
                }
            }

            return false;
        }

        #endregion

        #region Sizing

        /// <summary>
        /// Each overload forwards to ControlAutoSize.GetFittedSize. The overloads without
        /// iterateChildren pass false or use that method's default.
        /// </summary>
        [ComVisible(true)]
        public static Size GetAutoFittedSize(this Control containerControl)
        {
            return ControlAutoSize.GetFittedSize(containerControl);
        }

        [ComVisible(true)]
        public static Size GetAutoFittedSize(this Control containerControl, bool iterateChildren)
        {
            return ControlAutoSize.GetFittedSize(containerControl, iterateChildren);
        }

        [ComVisible(true)]
        public static Size GetAutoFittedSize(this Control containerControl, params Control[] controlsToIgnore)
        {
            return ControlAutoSize.GetFittedSize(containerControl, false, controlsToIgnore);
        }

        [ComVisible(true)]
        public static Size GetAutoFittedSize(this Control containerControl, bool iterateChildren, params Control[] controlsToIgnore)
        {
            return ControlAutoSize.GetFittedSize(containerControl, iterateChildren, controlsToIgnore);
        }

        #endregion
        
        #region Deep Cloning

        /// <summary>
        /// Makes a deep copy by serializing the whole object graph with BinaryFormatter and reading
        /// it back, so every reachable object must be serializable. The check uses the static type
        /// T, so it runs before the null check; a null of a non-serializable type still throws.
        /// </summary>
        [ComVisible(true)]
        public static T Clone<T>(this T source)
        {
            if (!typeof(T).IsSerializable)
            {
                throw new ArgumentException("The type must be serializable.", "source");
            }

            // Don't serialize a null object, simply return the default for that object
            if (Object.ReferenceEquals(source, null))
            {
                return default(T);
            }

            IFormatter formatter = new BinaryFormatter();

            Stream stream = new MemoryStream();
            using (stream)
            {
                formatter.Serialize(stream, source);

                // The stream is rewound after writing, because deserialization reads from the
                // current position.
                stream.Seek(0, SeekOrigin.Begin);

                return (T)formatter.Deserialize(stream);
            }
        }

        /// <summary>
        /// Makes a shallow copy: a new list of the same runtime type, built through its
        /// parameterless constructor, holding the same item references. The items are first copied
        /// into an ArrayList.
        /// </summary>
        [ComVisible(true)]
        public static IList Copy(this IList list)
        {
            IList newList = (IList)Activator.CreateInstance(list.GetType());

            ArrayList items = new ArrayList(list);

            foreach (object item in items)
            {
                newList.Add(item);
            }

            return newList;
        }

        #endregion

        #region Execly like File drag drop

        /// <summary>
        /// Returns the path only when exactly one file is dropped through the "FileName" format.
        /// Multiple files, a missing format or non-string data give an empty string.
        /// </summary>
        [ComVisible(true)]
        public static string GetFileName(this DragEventArgs e)
        {
            if (e.Data.GetData("FileName") is Array files && files.Length == 1 && files.GetValue(0) is string)
            {
                return ((string[])files)[0];
            }

            return "";
        }

        /// <summary>
        /// Tries a plain file drop first and falls back to extracting a dragged Outlook item. It
        /// returns null when neither gives a name.
        /// </summary>
        [ComVisible(true)]
        public static FileInfo GetFileInfo(this DragEventArgs e)
        {
            string fileName = e.GetFileName();

            if (string.IsNullOrEmpty(fileName))
            {
                fileName = e.GetOutlookEmailMsg();
            }

            if (!string.IsNullOrEmpty(fileName))
            {
                return new FileInfo(fileName);
            }

            return null;
        }

        [ComVisible(true)]
        public static string GetOutlookEmailMsg(this DragEventArgs e)
        {
            // Wraps the drag data so the FileGroupDescriptor names and FileContents streams can be
            // read as arrays; only element 0 of each is used.
            var data = new OutlookDataObject(e.Data); 
            
            //the names of the dragged files
            var fileNames = (string[])data.GetData("FileGroupDescriptor");

            //the contents of the dragged files
            var filecontents = (System.IO.MemoryStream[])data.GetData("FileContents");

            // Path.GetFileName keeps only the name, so the file is created relative to the
            // process's current directory. File.Create overwrites any existing file of that name,
            // and that relative name is what is returned.
            var filename = Path.GetFileName(fileNames[0]);
            var contents = filecontents[0];

            //write the first dragged file to disk
            var fs = System.IO.File.Create(filename);
            contents.WriteTo(fs);
            fs.Close();

            return filename;
        }

        #endregion

        #region R&D Code

        /// <summary>
        /// DataAdapter.Fill(DataTable, IDataReader) is protected, so the private DataReaderAdapter
        /// subclass exposes it. The table's columns and rows are built from the reader's schema and
        /// data.
        /// </summary>
        [ComVisible(true)]
        public static DataTable ToDataTable(this OleDbDataReader reader)
        {
            DataReaderAdapter adapter = new DataReaderAdapter();
            DataTable data = new DataTable();
            
            adapter.FillFromReader(data, reader);

            return data;
        }

        /// <summary>
        /// Treats the first data row as a header row: its values become column names, and each
        /// column keeps the type of the source column. Rows from the second on are copied as data,
        /// so the reader needs at least one row whenever it has columns.
        /// </summary>
        [ComVisible(true)]
        public static DataTable ToDataTableWithColumnHeaders(this OleDbDataReader reader)
        {
            DataTable source = new DataTable();

            source.Load(reader);

            DataTable results = new DataTable();

            for (int column = 0; column < source.Columns.Count; column++)
            {
                results.Columns.Add(source.Rows[0][column].ToString(), source.Columns[column].DataType);
            }

            for (int row = 1; row < source.Rows.Count; row++)
            {
                results.Rows.Add(source.Rows[row].ItemArray);
            }

            return results;
        }

        #endregion

        #region Form Extensions

        /// <summary>
        /// Reading form.Handle creates the window handle if it does not yet exist, so the redraw
        /// call always has a window.
        /// </summary>
        [ComVisible(true)]
        public static void InvalidateImmediately(this Form form)
        {
            // RDW_INVALIDATE | RDW_ALLCHILDREN | RDW_UPDATENOW | RDW_FRAME
            WinAPI.RedrawWindow(form.Handle, IntPtr.Zero, IntPtr.Zero, 0x0581u);
        }

        #endregion

        #region Exception Extensions

        [ComVisible(true)]
        public static string GetExceptionDetails(this Exception ex)
        {
            return SharedFunctions.GetExceptionDetails(ex);
        }

        /// <summary>
        /// Resets the shared counter and builder, then walks the inner exception chain. The
        /// returned text holds one headed section per exception, outermost first.
        /// </summary>
        [ComVisible(true)]
        public static string GetExceptionFullDetails(this Exception ex)
        {
            exceptionNumber = 0;
            exceptionTextBuilder = new StringBuilder();

            GetExceptionDetailsInterative(ex);

            return exceptionTextBuilder.ToString();
        }

        private static void GetExceptionDetailsInterative(Exception ex)
        {
            exceptionNumber++;

            StringBuilder headerBuilder = new StringBuilder();
            string header = "";

            // Headers follow depth: 1 gives "MAIN EXCEPTION", 2 gives "EXCEPTION" because the loop
            // from 2 to below 2 runs no times, and 3 gives "INNER EXCEPTION".
            if (exceptionNumber == 1)
            {
                header = "MAIN EXCEPTION";
            }
            else
            {
                for (int level = 2; level < exceptionNumber; level++)
                {
                    headerBuilder.Append("INNER ");
                }

                headerBuilder.Append("EXCEPTION");

                header = headerBuilder.ToString();
            }

            // Each section is its header, two line breaks, then the text from
            // SharedFunctions.GetExceptionDetails. No separator is added between sections.
            exceptionTextBuilder.Append(string.Format("{1}{0}{0}{2}", Environment.NewLine, header, SharedFunctions.GetExceptionDetails(ex)));

            if (ex.InnerException != null)
            {
                GetExceptionDetailsInterative(ex.InnerException);
            }
        }

        #endregion

        /// <summary>
        /// Exists only to reach the protected DataAdapter.Fill overload that reads from an
        /// IDataReader; its result is the number of rows added.
        /// </summary>
        private class DataReaderAdapter : DataAdapter
        {
            [ComVisible(true)]
            public int FillFromReader(DataTable dataTable, IDataReader dataReader)
            {
                return Fill(dataTable, dataReader);
            }
        }
    }

    #endregion
}
