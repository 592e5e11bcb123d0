/*
 * Draws into small bitmaps and reads pixels back to check the library's image helpers: every
 * stretch mode with and without an opacity, rounded paths, drop shadows, colour-keyed regions,
 * cutting out, greyscale, saving to a web format, file icons and auto-fitting a panel to its
 * children. Images and folders made here are disposed or deleted before each test ends.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DraroTro.Library;
using Xunit;

// Drawing and images.
public class DrawingTests
{
    /// <summary>
    /// The caller owns the returned bitmap and disposes it.
    /// </summary>
    private static Bitmap Filled(int width, int height, Color color)
    {
        var bitmap = new Bitmap(width, height);
        using (var g = Graphics.FromImage(bitmap))
            g.Clear(color);
        return bitmap;
    }

    /// <summary>
    /// A 20 by 20 white canvas, so any pixel the image did not reach stays white; giving alpha
    /// picks the DrawImage overload that takes an opacity.
    /// </summary>
    private static Bitmap Draw(Image image, Rectangle rectangle, eStretchMode mode, float? alpha = null)
    {
        var canvas = Filled(20, 20, Color.White);
        using (var g = Graphics.FromImage(canvas))
        {
            if (alpha.HasValue)
                MyGraphics.DrawImage(g, image, rectangle, mode, alpha.Value);
            else
                MyGraphics.DrawImage(g, image, rectangle, mode);
        }
        return canvas;
    }

    [Fact]
    public void EveryStretchModeDrawsTheImage()
    {
        using (var red = Filled(4, 4, Color.Red))
        {
            // Pixel (3,3) lies inside the 4 by 4 target at (2,2), so every mode, in both
            // overloads, has to cover it with red.
            foreach (eStretchMode mode in Enum.GetValues(typeof(eStretchMode)))
            {
                using (var canvas = Draw(red, new Rectangle(2, 2, 4, 4), mode))
                    Assert.Equal(Color.Red.ToArgb(), canvas.GetPixel(3, 3).ToArgb());
                using (var canvas = Draw(red, new Rectangle(2, 2, 4, 4), mode, 1f))
                    Assert.Equal(Color.Red.ToArgb(), canvas.GetPixel(3, 3).ToArgb());
            }
        }
    }

    [Fact]
    public void ActualWidthKeepsTheImageWidth()
    {
        using (var red = Filled(4, 2, Color.Red))
        using (var canvas = Draw(red, new Rectangle(0, 0, 16, 10), eStretchMode.ActualWidth))
        {
            // (2,5) is within the image's 4 pixel width but below its 2 pixel height, so the image
            // was drawn there; (10,5) lies beyond the 4 pixels and stays white.
            Assert.Equal(Color.Red.ToArgb(), canvas.GetPixel(2, 5).ToArgb());
            Assert.Equal(Color.White.ToArgb(), canvas.GetPixel(10, 5).ToArgb());
        }
    }

    [Fact]
    public void MiddleClippedToFitDrawsTheMiddleUnscaled()
    {
        // Left half red, right half blue. A 2 by 2 window around the centre takes image columns
        // and rows 4 and 5, so target (0,0) shows red from (4,4) and (1,1) blue from (5,5); (3,3)
        // is outside the target.
        using (var image = Filled(10, 10, Color.Red))
        {
            using (var g = Graphics.FromImage(image))
                g.FillRectangle(Brushes.Blue, 5, 0, 5, 10);
            using (var canvas = Draw(image, new Rectangle(0, 0, 2, 2), eStretchMode.MiddleClippedToFit))
            {
                Assert.Equal(Color.Red.ToArgb(), canvas.GetPixel(0, 0).ToArgb());
                Assert.Equal(Color.Blue.ToArgb(), canvas.GetPixel(1, 1).ToArgb());
                Assert.Equal(Color.White.ToArgb(), canvas.GetPixel(3, 3).ToArgb());
            }
        }
    }

    [Fact]
    public void TheStretchModeMayBeLeftOutWithAnOpacity()
    {
        // Visual Basic callers write DrawImage(g, image, rectangle, , 0.5).
        var parameter = typeof(MyGraphics).GetMethod("DrawImage", new[] { typeof(Graphics), typeof(Image), typeof(Rectangle), typeof(eStretchMode), typeof(float) }).GetParameters()[3];
        Assert.True(parameter.IsOptional);
        Assert.Equal(eStretchMode.None, (eStretchMode)parameter.DefaultValue);
    }

    [Fact]
    public void RoundedPathsShadowAndRegionsFollowTheShape()
    {
        using (GraphicsPath path = new Rectangle(0, 0, 40, 20).GetRoundedRectangle(8, 0))
        {
            // The corner pixel lies outside the rounded path and the centre inside.
            Assert.False(path.IsVisible(0, 0));
            Assert.True(path.IsVisible(20, 10));
        }
        // A radius of 15 is more than half the 20 pixel height, yet a path is still built and
        // (1,1) stays outside it.
        using (GraphicsPath capsule = MyGraphics.GetRoundedRectangle(new Size(40, 20), 15))
            Assert.False(capsule.IsVisible(1, 1));

        using (var canvas = Filled(30, 30, Color.White))
        {
            using (var g = Graphics.FromImage(canvas))
                MyGraphics.DrawDropShadow(g, new Size(30, 30), 4, 4, 100);
            // Rows 20 to 29 of the middle column must hold at least one pixel the shadow darkened.
            Assert.Contains(Enumerable.Range(20, 10), y => canvas.GetPixel(15, y).ToArgb() != Color.White.ToArgb());
        }

        using (var shape = Filled(6, 6, Color.Magenta))
        {
            shape.SetPixel(2, 3, Color.Black);
            // Magenta is the colour left out, so only the black pixel at (2,3) belongs to the
            // region; the Graphics from the same bitmap only serves IsVisible.
            using (Region region = BitmapToRegion.GetRegion(shape, Color.Magenta, 0))
            using (var g = Graphics.FromImage(shape))
            {
                Assert.True(region.IsVisible(2, 3, g));
                Assert.False(region.IsVisible(0, 0, g));
            }
        }
    }

    [Fact]
    public void CutOutCopiesAnAreaInsideTheImageOnly()
    {
        using (var image = Filled(10, 10, Color.Red))
        {
            using (var g = Graphics.FromImage(image))
                g.FillRectangle(Brushes.Blue, 5, 0, 5, 10);
            // Columns 4 and 5 are copied, so part column 1 is image column 5, which is blue.
            using (var part = (Bitmap)ImageProcessor.CutOut(image, 4, 0, 2, 10))
            {
                Assert.Equal(new Size(2, 10), part.Size);
                Assert.Equal(Color.Blue.ToArgb(), part.GetPixel(1, 5).ToArgb());
            }
            // x 8 plus width 5 reaches 13, past the 10 pixel width, and fails with the library's
            // own message; a negative x fails too.
            var ex = Assert.Throws<ArgumentException>(() => ImageProcessor.CutOut(image, 8, 0, 5, 5));
            Assert.Equal(DraroTro.Library.Keys.ErrorMessages.CutOutAreaOutsideImageAreaError, ex.Message);
            Assert.Throws<ArgumentException>(() => ImageProcessor.CutOut(image, -1, 0, 5, 5));
        }
    }

    [Fact]
    public void ImagesTurnGreyAndAreSavedForTheWeb()
    {
        using (var red = Filled(3, 3, Color.Red))
        using (var grey = (Bitmap)ImageProcessor.ConvertToGrayscale(red))
        {
            Color c = grey.GetPixel(1, 1);
            Assert.True(c.R == c.G && c.G == c.B);
        }

        string folder = Path.Combine(Path.GetTempPath(), "lib-img-" + Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(folder);
        try
        {
            string bmp = Path.Combine(folder, "picture.bmp");
            using (var image = Filled(7, 5, Color.Green))
                image.Save(bmp, System.Drawing.Imaging.ImageFormat.Bmp);

            // Path.Combine with a single argument returns that folder unchanged; the saved file is
            // a PNG that keeps the 7 pixel width.
            string saved = ImageProcessor.SaveImageToWebFormat(bmp, Path.Combine(folder));
            Assert.Equal(".png", Path.GetExtension(saved));
            ImageInfo info = ImageProcessor.GetImageInfo(saved);
            Assert.Equal(7, info.Width);
            Assert.Equal(System.Drawing.Imaging.ImageFormat.Png, info.Format);

            string text = Path.Combine(folder, "notes.txt");
            File.WriteAllText(text, "not an image");
            // A file that is not an image gives NotSupportedException, while any existing file,
            // even a text file, has 16 and 32 pixel icons.
            Assert.Throws<NotSupportedException>(() => ImageProcessor.GetImageInfo(text));
            Assert.Throws<FileNotFoundException>(() => FileIconInfo.GetSmallIconFromFile(Path.Combine(folder, "missing.txt")));
            Assert.Equal(16, FileIconInfo.GetSmallIconFromFile(text).Width);
            Assert.Equal(32, FileIconInfo.GetLargeIconFromFile(text).Width);
        }
        finally
        {
            Directory.Delete(folder, true);
        }
    }

    [Fact]
    public void AContainerFitsItsChildrenButTheIgnoredOnes()
    {
        using (var panel = new Panel { Padding = new Padding(0, 0, 5, 5) })
        {
            panel.Controls.Add(new Label { Left = 10, Top = 10, Width = 50, Height = 20, Margin = new Padding(0) });
            var ignored = new Label { Left = 200, Top = 200, Margin = new Padding(0) };
            panel.Controls.Add(ignored);
            // The kept label ends at 10+50=60 and 10+20=30, plus padding 5 gives 65 by 35. With
            // the ignored label, whose default Label size is 100 by 23, it is 200+100+5=305 by
            // 200+23+5=228.
            Assert.Equal(new Size(65, 35), panel.GetAutoFittedSize(ignored));
            Assert.Equal(new Size(305, 228), panel.GetAutoFittedSize());
        }
    }
}
