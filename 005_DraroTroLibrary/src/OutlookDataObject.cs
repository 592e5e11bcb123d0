using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;

namespace DraroTro.Library
{
    /// <summary>
    /// Reads the files dragged from Outlook: "FileGroupDescriptor" gives their names and
    /// "FileContents" their contents. Other formats are read from the dragged data as they are.
    /// </summary>
    [ComVisible(true)]
    public class OutlookDataObject
    {
        // FILEGROUPDESCRIPTORA: a count, then one 332 byte FILEDESCRIPTORA per file with the
        // name, 260 ANSI characters, at offset 72.
        private const int DescriptorSize = 332;
        private const int FileNameOffset = 72;
        private const int FileNameLength = 260;

        private readonly IDataObject data;

        public OutlookDataObject(IDataObject data)
        {
            this.data = data;
        }

        [ComVisible(true)]
        public object GetData(string format)
        {
            switch (format)
            {
                case "FileGroupDescriptor":
                    byte[] descriptor = ((MemoryStream)data.GetData(format)).ToArray();
                    string[] names = new string[System.BitConverter.ToInt32(descriptor, 0)];
                    for (int i = 0; i < names.Length; i++)
                    {
                        int start = 4 + i * DescriptorSize + FileNameOffset;
                        names[i] = Encoding.Default.GetString(descriptor, start, FileNameLength).Split('\0')[0];
                    }
                    return names;

                case "FileContents":
                    return new MemoryStream[] { (MemoryStream)data.GetData(format) };

                default:
                    return data.GetData(format);
            }
        }
    }
}
