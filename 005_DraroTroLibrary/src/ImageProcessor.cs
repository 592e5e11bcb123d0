/*
 * Makes new bitmaps from existing images by cropping an area or by recolouring every pixel through
 * a colour matrix, and loads image files to report their size and format or to save them again in
 * a web format. The recolouring methods share Redraw, and the file methods share LoadImage. The
 * caller owns each Image returned.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.InteropServices;

namespace DraroTro.Library
{
    [ComVisible(true)]
    public class ImageProcessor
    {
        [ComVisible(true)]
        public static Image CutOut(Image image, int x, int y, int width, int height)
        {
            return CutOut(image, new Rectangle(x, y, width, height));
        }

        /// <summary>Copies the given area of the image into a new bitmap.</summary>
        [ComVisible(true)]
        public static Image CutOut(Image image, Rectangle area)
        {
            // Example: an area at (10, 10) sized 50x40 passes on a 100x100 image, because Right is
            // 60 and Bottom is 50; the same area sized 95x40 fails, because Right is 105.
            if (area.X < 0 || area.Y < 0 || area.Width <= 0 || area.Height <= 0)
                throw new ArgumentException(Keys.ErrorMessages.InvalidCoordinatesSpecified);

            if (area.Right > image.Width || area.Bottom > image.Height)
                throw new ArgumentException(Keys.ErrorMessages.CutOutAreaOutsideImageAreaError);

            Bitmap result = new Bitmap(area.Width, area.Height);
            using (Graphics graphics = Graphics.FromImage(result))
            {
                // The area is copied pixel for pixel to the origin of the new bitmap at the same
                // size, so nothing is scaled.
                graphics.DrawImage(image, new Rectangle(0, 0, area.Width, area.Height), area, GraphicsUnit.Pixel);
            }

            return result;
        }

        [ComVisible(true)]
        public static Image ConvertToGrayscale(Image image)
        {
            // Each output channel gets 0.3 of red, 0.59 of green and 0.11 of blue, and these
            // weights add up to 1. Pure white therefore stays white, pure red becomes a grey of
            // about 77 out of 255, and alpha is kept.
            ColorMatrix matrix = new ColorMatrix(new float[][]
            {
                new float[] { 0.3f, 0.3f, 0.3f, 0, 0 },
                new float[] { 0.59f, 0.59f, 0.59f, 0, 0 },
                new float[] { 0.11f, 0.11f, 0.11f, 0, 0 },
                new float[] { 0, 0, 0, 1, 0 },
                new float[] { 0, 0, 0, 0, 1 }
            });

            return Redraw(image, matrix);
        }

        /// <summary>
        /// A white mask in the shape of the image: every pixel is white with the alpha of the
        /// image's pixel.
        /// </summary>
        [ComVisible(true)]
        public static Image CreateOfficeButtonMask(Image image)
        {
            // The first three rows drop the input colour, the fourth row passes alpha through, and
            // the last row adds an offset of 1 to red, green and blue.
            ColorMatrix matrix = new ColorMatrix(new float[][]
            {
                new float[] { 0, 0, 0, 0, 0 },
                new float[] { 0, 0, 0, 0, 0 },
                new float[] { 0, 0, 0, 0, 0 },
                new float[] { 0, 0, 0, 1, 0 },
                new float[] { 1, 1, 1, 0, 1 }
            });

            return Redraw(image, matrix);
        }

        private static Image Redraw(Image image, ColorMatrix matrix)
        {
            Bitmap result = new Bitmap(image.Width, image.Height);
            using (Graphics graphics = Graphics.FromImage(result))
            using (ImageAttributes attributes = new ImageAttributes())
            {
                attributes.SetColorMatrix(matrix);
                // Drawing with these attributes applies the matrix to every pixel and writes the
                // result into a new bitmap the same size as the input.
                graphics.DrawImage(image, new Rectangle(0, 0, image.Width, image.Height), 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, attributes);
            }

            return result;
        }

        [ComVisible(true)]
        public static ImageInfo GetImageInfo(string filePath)
        {
            using (Image image = LoadImage(filePath))
            {
                ImageInfo info = new ImageInfo();
                info.Width = image.Width;
                info.Height = image.Height;
                info.Format = image.RawFormat;
                info.Src = filePath;
                return info;
            }
        }

        /// <summary>
        /// Saves a copy of the image in the folder, in a format a browser shows: JPEG, GIF and PNG
        /// images keep their format, other images become PNG. Returns the path of the copy.
        /// </summary>
        [ComVisible(true)]
        public static string SaveImageToWebFormat(string filePath, string folder)
        {
            using (Image image = LoadImage(filePath))
            {
                ImageFormat format = image.RawFormat;
                string extension;
                if (format.Equals(ImageFormat.Jpeg))
                    extension = ".jpg";
                else if (format.Equals(ImageFormat.Gif))
                    extension = ".gif";
                else
                {
                    format = ImageFormat.Png;
                    extension = ".png";
                }

                // Only the name of the source file is kept, so photo.bmp saved into a folder
                // becomes photo.png there.
                string newPath = Path.Combine(folder, Path.GetFileNameWithoutExtension(filePath) + extension);
                image.Save(newPath, format);
                return newPath;
            }
        }

        private static Image LoadImage(string filePath)
        {
            if (!File.Exists(filePath))
                throw new FileNotFoundException(Keys.ErrorMessages.FileDoesNotExist, filePath);

            try
            {
                // The whole file is read into memory first, so the file itself stays unlocked. The
                // stream is left open because the image reads from it for as long as the image
                // lives.
                return Image.FromStream(new MemoryStream(File.ReadAllBytes(filePath)));
            }
            catch (ArgumentException)
            {
                // Image.FromStream throws ArgumentException for data it cannot read as an image,
                // and that error is raised here as NotSupportedException.
                throw new NotSupportedException(Keys.ErrorMessages.FormatNotSupported);
            }
        }
    }
}
