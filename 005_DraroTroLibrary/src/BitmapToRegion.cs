using System;
using System.Linq;
using System.Runtime.InteropServices;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace DraroTro.Library
{
    [ComVisible(true)]
    public class BitmapToRegion
    {
        /// <summary>
        /// Converts a bitmap to a Region
        /// </summary>
        /// <param name="inputBmp">The bitmap to convert</param>
        /// <param name="transperancyKey">The color key to be transparent</param>
        /// <param name="tolerance">Color Tolerance</param>
        /// <returns>The bitmap represented in a Form region</returns>
        [ComVisible(true)]
        public static Region GetRegion(Bitmap inputBmp, Color transperancyKey, int tolerance)
        {
            //Save some time by creating the path at the size we need then adding our key pixel rectangles
            GraphicsPath createRegionPath = new GraphicsPath();

            //Loop through the bitmap making 1 by 1 rectangles of every pixel that is not the key color and adding them to the path
            for (int x = 0; x < inputBmp.Width; x++)
            {
                for (int y = 0; y < inputBmp.Height; y++)
                {
                    if (!ColorsMatch(inputBmp.GetPixel(x, y), transperancyKey, tolerance))
                        createRegionPath.AddRectangle(new Rectangle(x, y, 1, 1));
                }
            }

            //Create a region from our path
            Region returnValue = new Region(createRegionPath);

            //Make sure to dispose of our path before returning our region
            createRegionPath.Dispose();

            return returnValue;
        }

        private static bool ColorsMatch(Color color1, Color color2, int tolerance)
        {
            if (tolerance < 0)
                tolerance = 0;

            if (Math.Abs(color1.R - color2.R) <= tolerance && Math.Abs(color1.G - color2.G) <= tolerance && Math.Abs(color1.B - color2.B) <= tolerance)
                return true;

            return false;
        }

        private static unsafe bool ColorsMatch(uint* pixelPtr, Color color1, int tolerance)
        {
            if (tolerance < 0)
                tolerance = 0;

            byte A = (byte)((*pixelPtr >> 24));
            byte R = (byte)((*pixelPtr >> 16));
            byte G = (byte)((*pixelPtr >> 8));
            byte B = (byte)((*pixelPtr));

            Color color2 = Color.FromArgb(A, R, G, B);

            if (Math.Abs(color1.A - color2.A) <= tolerance && Math.Abs(color1.R - color2.R) <= tolerance && Math.Abs(color1.G - color2.G) <= tolerance && Math.Abs(color1.B - color2.B) <= tolerance)
                return true;

            return false;
        }

        /// <summary>
        /// An experiment in making region creation a little faster by using direct Pointer Access
        /// </summary>
        /// <param name="bitmap">Bitmap to Create the Region from</param>
        /// <param name="transparencyKey">Key color to be Transparent</param>
        /// <returns>Bitmap represented as a Region</returns>
        [ComVisible(true)]
        public static unsafe Region GetRegionFast(Bitmap bitmap, Color transparencyKey, int tolerance)
        {
            GraphicsUnit u = GraphicsUnit.Pixel;
            RectangleF bounds = bitmap.GetBounds(ref u);
            Rectangle boundsRect = new Rectangle((int)bounds.Left, (int)bounds.Top, (int)bounds.Width, (int)bounds.Height);

            int height = (int)bounds.Height;
            int width = (int)bounds.Width;

            if (tolerance <= 0)
                tolerance = 1;

            System.Drawing.Imaging.BitmapData bmpData = bitmap.LockBits(boundsRect, System.Drawing.Imaging.ImageLockMode.ReadOnly, System.Drawing.Imaging.PixelFormat.Format32bppArgb);

            uint* pixelPtr = (uint*)bmpData.Scan0.ToPointer();

            GraphicsPath path = new GraphicsPath();

            for (int y = 0; y < height; y++)
            {
                byte* pixelRowBase = (byte*)pixelPtr;
                int x = 0;

                while (x < width)
                {
                    if (!ColorsMatch(pixelPtr, transparencyKey, tolerance))
                    {
                        int startingX = x;

                        //this was made a while loop rather than a for loop to avoid some
                        //extraneous operations at the end when not needed
                        while (x < width && !ColorsMatch(pixelPtr, transparencyKey, tolerance))
                        {
                            x++;
                            pixelPtr++;
                        }

                        path.AddRectangle(new Rectangle(startingX, y, x - startingX, 1));
                    }

                    //increment - to replace the final pixelPtr++ on the last iteration of the above for loop that will not occur because 
                    //the while conditional will fail
                    x++;
                    pixelPtr++;
                }

                //because I am reusing pointers rather than requesting them again I need to set the pixel back to the next line each time
                //rather than just letting it increment naturally through the image
                pixelPtr = (uint*)((long)pixelRowBase + bmpData.Stride);

            }

            Region returnValue = new Region(path);
            path.Dispose();
            bitmap.UnlockBits(bmpData);

            return returnValue;
        }
    }
}
