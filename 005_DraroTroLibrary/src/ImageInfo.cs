/*
 * A plain COM-visible holder for an image's width, height, System.Drawing.Imaging format and a Src
 * string. Each property only stores and returns its backing field, with no validation, so zero,
 * negative or null values are kept as given. No code here ties Format or the size to what Src
 * holds.
 */
using System.Drawing.Imaging;
using System.Runtime.InteropServices;

namespace DraroTro.Library
{
    [ComVisible(true)]
    public class ImageInfo
    {
        private int _width;
        [ComVisible(true)]
        public int Width
        {
            get { return _width; }
            set { _width = value; }
        }

        private int _height;
        [ComVisible(true)]
        public int Height
        {
            get { return _height; }
            set { _height = value; }
        }

        private ImageFormat _format;
        [ComVisible(true)]
        public ImageFormat Format
        {
            get { return _format; }
            set { _format = value; }
        }

        private string _src;
        [ComVisible(true)]
        public string Src
        {
            get { return _src; }
            set { _src = value; }
        }
    }
}
