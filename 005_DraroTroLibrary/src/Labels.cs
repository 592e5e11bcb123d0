/*
 * Builds a caption from a column name: underscores become spaces, a space goes before an uppercase
 * letter that follows a lowercase one, and the first letter of each word is made uppercase.
 */
using System.Runtime.InteropServices;
using System.Text;

namespace DraroTro.Library
{
    [ComVisible(true)]
    public class Labels
    {
        /// <summary>
        /// Turns a column name into a caption: "FirstName" and "first_name" give "First Name".
        /// </summary>
        [ComVisible(true)]
        public static string GetLabel(string columnName)
        {
            if (string.IsNullOrEmpty(columnName))
                return "";

            StringBuilder label = new StringBuilder();
            char previous = ' ';
            foreach (char c in columnName.Replace('_', ' '))
            {
                // Capitals that follow each other are not split, so "customerID" gives "Customer
                // ID" and "HTMLCode" stays "HTMLCode".
                if (char.IsUpper(c) && char.IsLower(previous))
                    label.Append(' ');

                label.Append(label.Length == 0 || previous == ' ' ? char.ToUpper(c) : c);
                previous = c;
            }

            return SharedFunctions.RemoveDoubleSpaces(label.ToString().Trim());
        }
    }
}
