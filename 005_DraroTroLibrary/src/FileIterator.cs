using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;

namespace DraroTro.Library
{
    [ComVisible(true)]
    public class FileIterator
    {
        private static List<string> files;
        [ComVisible(true)]
        public static List<string> GetAllFiles(string parentFolder)
        {
            if (!Directory.Exists(parentFolder)) { throw new Exception("Directory does not exist"); }
            files = new List<string>();

            DirectoryInfo parent = new DirectoryInfo(parentFolder);
            foreach (FileInfo file in parent.GetFiles())
            {
                files.Add(file.FullName);
            }
            return files;
        }
    }
}
