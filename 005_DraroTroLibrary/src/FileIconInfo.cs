/*
 * Both public methods take the icon the system associates with an existing file, scale it to a
 * square of the given pixel size, and return a new icon built from that scaled bitmap.
 */
using System.Drawing;
using System.IO;
using System.Runtime.InteropServices;

namespace DraroTro.Library
{
    /// <summary>The small (16x16) and large (32x32) icons associated with a file.</summary>
    [ComVisible(true)]
    public class FileIconInfo
    {
        [ComVisible(true)]
        public static Icon GetSmallIconFromFile(string filePath)
        {
            return GetIconFromFile(filePath, 16);
        }

        [ComVisible(true)]
        public static Icon GetLargeIconFromFile(string filePath)
        {
            return GetIconFromFile(filePath, 32);
        }

        private static Icon GetIconFromFile(string filePath, int size)
        {
            if (!File.Exists(filePath))
                throw new FileNotFoundException(Keys.ErrorMessages.FileDoesNotExist, filePath);

            using (Icon icon = Icon.ExtractAssociatedIcon(filePath))
            using (Bitmap image = new Bitmap(icon.ToBitmap(), size, size))
            {
                // The returned icon wraps the handle from GetHicon, and disposing the bitmap does
                // not free that handle.
                return Icon.FromHandle(image.GetHicon());
            }
        }
    }
}
