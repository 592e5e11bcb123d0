using System;
using System.IO;
using System.Runtime.InteropServices;

namespace DraroTro.Library
{
    [ComVisible(true)]
    public class SharedMethods
    {
        [ComVisible(true)]
        public static void SetProperty(object obj, string propertyName, object value)
        {
            obj.SetProperty(propertyName, value);
        }

        /// <summary>
        /// Writes the bytes of a resource to a file, replacing any file at that path.
        /// </summary>
        [ComVisible(true)]
        public static void CopyResourceToDisk(byte[] resource, string filePath)
        {
            try
            {
                File.WriteAllBytes(filePath, resource);
            }
            catch (Exception ex)
            {
                throw new Exception(string.Format("{0}: {1}", Keys.ErrorMessages.ErrorCopyingResourceToDisk, ex.Message), ex);
            }
        }
    }
}
