/*
 * Lists a folder together with every folder nested beneath it, at any depth.
 */
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;

namespace DraroTro.Library
{
    [ComVisible(true)]
    public class FolderIterator
    {
        /// <summary>
        /// Returns the folder and all the folders below it.
        /// </summary>
        [ComVisible(true)]
        public static List<string> GetAllFolders(string parentFolder)
        {
            if (!Directory.Exists(parentFolder))
                throw new DirectoryNotFoundException(Keys.ErrorMessages.DirectoryDoesNotExist);

            List<string> folders = new List<string>();
            // The starting folder comes first as a full path, and the subfolders follow as
            // Directory.GetDirectories returns them, so they are relative when parentFolder is.
            folders.Add(new DirectoryInfo(parentFolder).FullName);
            foreach (string folder in Directory.GetDirectories(parentFolder, "*", SearchOption.AllDirectories))
                folders.Add(folder);

            return folders;
        }
    }
}
