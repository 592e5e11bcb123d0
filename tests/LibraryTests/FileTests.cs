/*
 * Tests folder and file listing, XML parsing and reading an item dragged from Outlook. xUnit makes
 * a new instance for every test, so each one gets a fresh temporary tree built by the constructor,
 * with a.txt at the top and b.txt two folders down, and Dispose deletes the tree afterwards.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using DraroTro.Library;
using Xunit;

// Files and dragged Outlook items.
public class FileTests : IDisposable
{
    private readonly string root = Path.Combine(Path.GetTempPath(), "lib-files-" + Guid.NewGuid().ToString("N"));

    public FileTests()
    {
        Directory.CreateDirectory(Path.Combine(root, "sub", "deeper"));
        File.WriteAllText(Path.Combine(root, "a.txt"), "a");
        File.WriteAllText(Path.Combine(root, "sub", "deeper", "b.txt"), "b");
    }

    public void Dispose()
    {
        Directory.Delete(root, true);
    }

    [Fact]
    public void AllFilesIncludeSubFoldersOnlyWhenAsked()
    {
        // Three folders are expected: the root itself, sub and deeper.
        Assert.Equal(3, FolderIterator.GetAllFolders(root).Count);
        Assert.Equal(new[] { "a.txt" }, SharedFunctions.GetAllFiles(root).Select(Path.GetFileName));
        Assert.Equal(new[] { "a.txt", "b.txt" }, SharedFunctions.GetAllFiles(root, true).Select(Path.GetFileName).OrderBy(f => f));
        // For a missing folder FileIterator throws a plain Exception while FolderIterator gives
        // DirectoryNotFoundException.
        Assert.Throws<Exception>(() => FileIterator.GetAllFiles(Path.Combine(root, "missing")));
        Assert.Throws<DirectoryNotFoundException>(() => FolderIterator.GetAllFolders(Path.Combine(root, "missing")));
    }

    [Fact]
    public void XmlDocumentsAreParsedOrRefused()
    {
        string good = Path.Combine(root, "good.xml");
        File.WriteAllText(good, "<root><item>1</item></root>");
        Assert.Equal("1", SharedFunctions.ParseXmlDocument(good).SelectSingleNode("/root/item").InnerText);

        string bad = Path.Combine(root, "bad.xml");
        // An unclosed root element cannot be parsed, and the error names the parse failure.
        File.WriteAllText(bad, "<root>");
        Exception ex = Assert.Throws<Exception>(() => SharedFunctions.ParseXmlDocument(bad));
        Assert.Contains("Unable to parse XML", ex.Message);
    }

    [Fact]
    public void AMessageDraggedFromOutlookIsWrittenToDisk()
    {
        // FILEGROUPDESCRIPTORA: the count, then a 332 byte descriptor with the name at offset 72.
        byte[] descriptor = new byte[4 + 332];
        // One file in the group; the name goes at 4+72=76, and the zero bytes after it end the
        // string.
        BitConverter.GetBytes(1).CopyTo(descriptor, 0);
        Encoding.ASCII.GetBytes("mail.msg").CopyTo(descriptor, 4 + 72);
        var data = new DataObject();
        data.SetData("FileGroupDescriptor", new MemoryStream(descriptor));
        data.SetData("FileContents", new MemoryStream(Encoding.ASCII.GetBytes("message body")));
        var e = new DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy);

        // GetFileInfo writes the FileContents stream to a file named from the descriptor, which
        // the test deletes afterwards.
        FileInfo file = e.GetFileInfo();
        try
        {
            Assert.Equal("mail.msg", file.Name);
            Assert.Equal("message body", File.ReadAllText(file.FullName));
        }
        finally
        {
            file.Delete();
        }
    }
}
