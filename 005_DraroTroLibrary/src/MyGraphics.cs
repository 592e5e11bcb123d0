/*
 * Static GDI+ helpers that draw images at reduced opacity, fit images into rectangles by stretch
 * mode, paint reflections and drop shadows, capture controls into bitmaps and build
 * rounded-rectangle, capsule and tab outline paths. Nothing is shared between calls, so each
 * method depends only on its arguments. The integer-opacity DrawImage overloads turn a 0..255
 * value into a factor and forward to the float overloads. Those overloads apply GetColorMatrix
 * through ImageAttributes. Four stretch modes get their source and corner points from
 * GetDestination, and the single-radius path builder hands over-large radii to GetCapsule.
 * Returned paths and bitmaps are disposable and belong to the caller.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Runtime.InteropServices;
using System.Diagnostics;
using System.Windows.Forms;
using System.Drawing.Imaging;

namespace DraroTro.Library
{
    /// <summary>
    /// Every member is static and keeps no state, so calls can come in any order;
    /// DebuggerNonUserCode makes a debugger using Just My Code step over these methods.
    /// </summary>
    [DebuggerNonUserCode]
    [ComVisible(true)]
    public class MyGraphics
    {
        [ComVisible(true)]
        public static Color GetColor(string colorName)
        {
            // ColorConverter accepts known colour names and hex forms such as "#FF8000"; a string
            // it cannot recognise raises an exception rather than yielding a default colour.
            ColorConverter converter = new ColorConverter();
            return (Color)converter.ConvertFromString(colorName);
        }

        [ComVisible(true)]
        public static ColorMatrix GetColorMatrix(float alpha)
        {
            // Identity matrix except row 3, column 3, which multiplies every pixel's alpha by
            // alpha: 1 leaves the image unchanged, 0.5 halves each alpha, 0 makes it invisible;
            // the fifth row is the translation row and adds nothing.
            var array = new float[5][];
            array[0] = new[] { 1.0f, 0, 0, 0, 0 };
            array[1] = new[] { 0, 1.0f, 0, 0, 0 };
            array[2] = new[] { 0, 0, 1.0f, 0, 0 };
            array[3] = new[] { 0, 0, 0, alpha, 0 };
            array[4] = new[] { 0, 0, 0, 0, 1.0f };
            return new ColorMatrix(array);
        }

        [ComVisible(true)]
        public static void DrawImage(Graphics graphics, Image image, int opacity)
        {
            // Byte-range opacity to factor: 255 gives 1.0, 128 gives about 0.502, 0 stays 0.0; the
            // result then goes to the float overload that draws at the origin.
            float opacityFactor = 0.0f;

            if (opacity != 0)
                opacityFactor = ((float)opacity / (float)255);

            DrawImage(graphics, image, opacityFactor);
        }

        [ComVisible(true)]
        public static void DrawImage(Graphics graphics, Image image, Rectangle rectangle, int opacity)
        {
            // Same 0..255 to factor conversion, forwarded to the overload that scales into
            // rectangle.
            float opacityFactor = 0.0f;

            if (opacity != 0)
                opacityFactor = ((float)opacity / (float)255);

            DrawImage(graphics, image, rectangle, opacityFactor);
        }

        [ComVisible(true)]
        public static void DrawImage(Graphics graphics, Image image, int x, int y, int opacity)
        {
            // Same conversion, forwarded to the overload that draws unscaled at (x, y).
            float opacityFactor = 0.0f;

            if (opacity != 0)
                opacityFactor = ((float)opacity / (float)255);

            DrawImage(graphics, image, x, y, opacityFactor);
        }

        [ComVisible(true)]
        public static void DrawImage(Graphics graphics, Image image, float alpha)
        {
            // ImageAttributes wraps a native GDI+ object, so the using block releases it as soon
            // as the single draw is done.
            using (ImageAttributes imageAttributes = new ImageAttributes())
            {
                imageAttributes.SetColorMatrix(GetColorMatrix(alpha));
                // Destination matches the source size at the origin, so only alpha changes and the
                // image is not scaled.
                Rectangle rect = new Rectangle(0, 0, image.Width, image.Height);
                graphics.DrawImage(image, rect, 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, imageAttributes);
            }
        }

        [ComVisible(true)]
        public static void DrawImage(Graphics graphics, Image image, Rectangle rectangle, float alpha)
        {
            using (ImageAttributes imageAttributes = new ImageAttributes())
            {
                imageAttributes.SetColorMatrix(GetColorMatrix(alpha));
                // The whole image is scaled into rectangle, with width and height scaled
                // independently.
                graphics.DrawImage(image, rectangle, 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, imageAttributes);
            }
        }

        [ComVisible(true)]
        public static void DrawImage(Graphics graphics, Image image, int x, int y, float alpha)
        {
            using (ImageAttributes imageAttributes = new ImageAttributes())
            {
                imageAttributes.SetColorMatrix(GetColorMatrix(alpha));
                // Same as the origin overload but placed with its top-left corner at (x, y).
                Rectangle rect = new Rectangle(x, y, image.Width, image.Height);
                graphics.DrawImage(image, rect, 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, imageAttributes);
            }
        }

        [ComVisible(true)]
        public static void DrawImage(Graphics graphics, Image image, Rectangle rectangle)
        {
            // Without a mode, None is used, which scales the whole image into rectangle.
            DrawImage(graphics, image, rectangle, eStretchMode.None);
        }

        [ComVisible(true)]
        public static void DrawImage(Graphics graphics, Image image, Rectangle rectangle, eStretchMode strecthMode)
        {
            // A value matching none of the cases below draws nothing.
            switch (strecthMode)
            {
                case eStretchMode.None:
                    graphics.DrawImage(image, rectangle, new Rectangle(0, 0, image.Width, image.Height), GraphicsUnit.Pixel);
                    break;
                case eStretchMode.MiddleClippedToFit:
                case eStretchMode.Stretch:
                case eStretchMode.Full:
                case eStretchMode.ActualWidth:
                    Rectangle sourceRect;
                    // Stretch and Full pass through GetDestination unchanged, so the full image is
                    // scaled onto rectangle's corners; MiddleClippedToFit and ActualWidth come
                    // back with a narrowed source and destination.
                    graphics.DrawImage(image, GetDestination(image, rectangle, strecthMode, out sourceRect), sourceRect, GraphicsUnit.Pixel);
                    break;
                case eStretchMode.SliceYToFit:
                    // rectangle is a struct copy, so the caller's value is untouched; the whole
                    // image is stretched over three times the width, e.g. 40 becomes 120, so only
                    // the image's left third falls within the given width.
                    rectangle.Width = rectangle.Width * 3;
                    graphics.DrawImage(image, rectangle, new Rectangle(0, 0, image.Width, image.Height), GraphicsUnit.Pixel);
                    break;
                case eStretchMode.StretchImageToFit:
                    // The source ends one column short of image.Width, so the rightmost pixel
                    // column is left out and the rest stretched across rectangle.
                    graphics.DrawImage(image, rectangle, new Rectangle(0, 0, image.Width - 1, image.Height), GraphicsUnit.Pixel);
                    break;
            }
        }

        [ComVisible(true)]
        public static void DrawImage(Graphics graphics, Image image, Rectangle rectangle, [Optional, DefaultParameterValue(eStretchMode.None)] eStretchMode strecthMode, float alpha)
        {
            // One ImageAttributes carrying the alpha matrix serves every mode below and is
            // released after the draw.
            using (ImageAttributes imageAttributes = new ImageAttributes())
            {
                imageAttributes.SetColorMatrix(GetColorMatrix(alpha));

                switch (strecthMode)
                {
                    case eStretchMode.None:
                        graphics.DrawImage(image, rectangle, 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, imageAttributes);
                        break;
                    case eStretchMode.MiddleClippedToFit:
                    case eStretchMode.Stretch:
                    case eStretchMode.Full:
                    case eStretchMode.ActualWidth:
                        Rectangle sourceRect;
                        graphics.DrawImage(image, GetDestination(image, rectangle, strecthMode, out sourceRect), sourceRect, GraphicsUnit.Pixel, imageAttributes);
                        break;
                    case eStretchMode.SliceYToFit:
                        rectangle.Width = rectangle.Width * 3;
                        graphics.DrawImage(image, rectangle, 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, imageAttributes);
                        break;
                    case eStretchMode.StretchImageToFit:
                        // Unlike the overload without alpha, this mode uses the image's full width
                        // as the source here.
                        graphics.DrawImage(image, rectangle, 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, imageAttributes);
                        break;
                }
            }
        }

        /// <summary>
        /// Where MiddleClippedToFit, Stretch, Full and ActualWidth draw the source part of the
        /// image: the rectangle's top left, top right and bottom left corners, for the
        /// rectangle narrowed to where an unscaled part goes. (Mono's libgdiplus does not
        /// scale a rectangle to rectangle draw in one direction only; to corner points it does.)
        /// </summary>
        private static Point[] GetDestination(Image image, Rectangle rectangle, eStretchMode stretchMode, out Rectangle source)
        {
            // Stretch and Full leave source and rectangle as given, so they return the rectangle's
            // own corners and the whole image is scaled to fill it.
            source = new Rectangle(0, 0, image.Width, image.Height);
            switch (stretchMode)
            {
                case eStretchMode.MiddleClippedToFit:
                    // Example: a 100x80 image into (10,10,60,100) gives middle (20,-10,60,100);
                    // intersecting with (0,0,100,80) leaves source (20,0,60,80); destination
                    // becomes (10,20,60,80), so the central 60 columns are drawn unscaled and
                    // centred vertically in the taller rectangle.
                    Rectangle middle = new Rectangle((image.Width - rectangle.Width) / 2, (image.Height - rectangle.Height) / 2, rectangle.Width, rectangle.Height);
                    source.Intersect(middle);
                    rectangle = new Rectangle(rectangle.X + source.X - middle.X, rectangle.Y + source.Y - middle.Y, source.Width, source.Height);
                    break;
                case eStretchMode.ActualWidth:
                    // Example: a 200-wide image in a 150-wide rectangle draws its left 150
                    // columns; a 100-wide image keeps all 100 and the destination shrinks to 100.
                    // Height is untouched, so only vertical scaling can occur.
                    source.Width = Math.Min(image.Width, rectangle.Width);
                    rectangle.Width = source.Width;
                    break;
            }
            // Order matters: DrawImage with a point array takes upper-left, upper-right and
            // lower-left, and infers the fourth corner.
            return new[] { rectangle.Location, new Point(rectangle.Right, rectangle.Top), new Point(rectangle.Left, rectangle.Bottom) };
        }

        [ComVisible(true)]
        public static void DrawReflection(Graphics graphics, Rectangle rect, int cornerRadius)
        {
            //// Draw Reflection
            Color startColor = Color.FromArgb(200, Color.White);
            // Alpha 200 at the top fades to fully transparent white at the bottom, giving a gloss
            // that vanishes downward.
            Color endColor = Color.FromArgb(0, Color.White);
            GraphicsPath path = MyGraphics.GetRoundedRectangle(rect, cornerRadius);
            // The gradient spans rect's full height; GetRoundedRectangle also trims one pixel from
            // width and height, so the fill stops one pixel short on the right and bottom.
            var brush = new LinearGradientBrush(new Point(rect.Left, rect.Top), new Point(rect.Left, rect.Bottom), startColor, endColor);
            graphics.FillPath(brush, path);
            brush.Dispose();
            path.Dispose();
        }

        [ComVisible(true)]
        public static void DrawDropShadow(Graphics graphics, Size size, int cornerRadius, int shadowSize, int shadowDarkness)
        {
            // Integer division, so a shadowSize of 0 throws DivideByZeroException; e.g.
            // shadowDarkness 100 and shadowSize 5 give a factor of 20.
            int opacityFactor = Convert.ToInt16(shadowDarkness / shadowSize);

            for (int i = 0; i <= shadowSize; i++)
            {
                Rectangle outerRect = new Rectangle(0, 0, size.Width, size.Height);
                // Each ring is the full size inset by i pixels on every side, with a radius that
                // grows outward: cornerRadius 4 and shadowSize 5 give radius 9 for the outermost
                // ring (i = 0) and 4 for the innermost (i = 5).
                var shadowPath = MyGraphics.GetRoundedRectangle(outerRect, cornerRadius + (shadowSize - i), i);

                int ithOpacity;
                // Faint outer rings, a sharp rise at the end: with factor 20 and shadowSize 5,
                // rings 0..3 get 0, 6, 12, 18 (20 / 3 truncates to 6), ring 4 gets 40 and ring 5
                // gets 100.
                if (i <= shadowSize - 2)
                    ithOpacity = opacityFactor / 3 * i;
                else if (i <= shadowSize - 1)
                    ithOpacity = opacityFactor / 2 * i;
                else
                    ithOpacity = opacityFactor * i;

                // FromArgb throws outside 0..255; the innermost ring's alpha is the truncated
                // factor times shadowSize, at most shadowDarkness, so shadowDarkness should not
                // exceed 255.
                Color col = Color.FromArgb(ithOpacity, Color.Black);
                using (Pen pen = new Pen(col))
                {
                    graphics.DrawPath(pen, shadowPath);
                }
                shadowPath.Dispose();
            }
        }

        [ComVisible(true)]
        public static Bitmap CaptureScreenImageFromControl(Control control)
        {
            // Uses the control's outer Width and Height, measured from the client origin.
            Rectangle rectangle = new Rectangle(0, 0, control.Width, control.Height);
            return CaptureScreenImageFromControl(control, rectangle);
        }

        [ComVisible(true)]
        public static Bitmap CaptureScreenImageFromControl(Control control, Rectangle rectangle)
        {
            // Color.Empty is the marker the overload below treats as "no tint".
            return CaptureScreenImageFromControl(control, rectangle, Color.Empty, 0);
        }

        [ComVisible(true)]
        public static Bitmap CaptureScreenImageFromControl(Control control, Rectangle rectangle, Color chrome, int opacity)
        {
            Bitmap newBitmap = new Bitmap(rectangle.Width, rectangle.Height);
            System.Drawing.Graphics graphics = System.Drawing.Graphics.FromImage(newBitmap);
            // rectangle is in client coordinates; CopyFromScreen reads what is visible on screen,
            // so any window covering the control at that moment is captured too.
            var pt = control.PointToScreen(rectangle.Location);
            graphics.CopyFromScreen(pt.X, pt.Y, 0, 0, newBitmap.Size);
            // The tint is chrome with opacity as its alpha laid over the whole capture: 0 leaves
            // it unchanged, 255 hides it completely.
            if (chrome != Color.Empty)
            {
                using (System.Drawing.Brush br = new SolidBrush(Color.FromArgb(opacity, chrome)))
                {
                    graphics.FillRectangle(br, new Rectangle(0, 0, newBitmap.Width, newBitmap.Height));
                }
            }
            graphics.Dispose();
            // The caller owns the returned bitmap and must dispose it.
            return newBitmap;
        }

        [ComVisible(true)]
        public static Bitmap CaptureImageFromControl(Control control)
        {
            // ClientRectangle starts at (0,0) and has the client size.
            return CaptureImageFromControl(control, control.ClientRectangle);
        }

        [ComVisible(true)]
        public static Bitmap CaptureImageFromControl(Control control, Rectangle rectangle)
        {
            Bitmap newBitmap = new Bitmap(control.Width, control.Height);
            // DrawToBitmap has the control paint itself, so unlike the screen capture, windows
            // covering it do not appear.
            control.DrawToBitmap(newBitmap, control.ClientRectangle);
            // CutOut runs only when the two GetArea results differ; when they are equal, the full
            // control bitmap is returned whatever rectangle's position.
            if (rectangle.GetArea() != control.Size.GetArea()) return (Bitmap)ImageProcessor.CutOut(newBitmap, rectangle);
            return newBitmap;
        }

        [ComVisible(true)]
        public static List<Color> GetPreferredColors()
        {
            // A new list each call holding 43 colours in a fixed order, so callers may modify it
            // or index it by position.
            List<Color> colors = new List<Color>();
            colors.Add(Color.FromKnownColor(KnownColor.AliceBlue));
            colors.Add(Color.FromKnownColor(KnownColor.AntiqueWhite));

            colors.Add(Color.FromKnownColor(KnownColor.LightSalmon));
            colors.Add(Color.FromKnownColor(KnownColor.LightSeaGreen));
            colors.Add(Color.FromKnownColor(KnownColor.LightSkyBlue));

            colors.Add(Color.FromKnownColor(KnownColor.LightSlateGray));
            colors.Add(Color.FromKnownColor(KnownColor.LightSteelBlue));
            colors.Add(Color.FromKnownColor(KnownColor.LightYellow));

            colors.Add(Color.FromKnownColor(KnownColor.CadetBlue));
            colors.Add(Color.FromKnownColor(KnownColor.BurlyWood));
            colors.Add(Color.FromKnownColor(KnownColor.Coral));


            colors.Add(Color.FromKnownColor(KnownColor.CornflowerBlue));
            colors.Add(Color.FromKnownColor(KnownColor.MediumPurple));
            colors.Add(Color.FromKnownColor(KnownColor.MediumAquamarine));

            colors.Add(Color.FromKnownColor(KnownColor.Moccasin));
            colors.Add(Color.FromKnownColor(KnownColor.OliveDrab));
            colors.Add(Color.FromKnownColor(KnownColor.PaleVioletRed));


            colors.Add(Color.FromKnownColor(KnownColor.PaleTurquoise));
            colors.Add(Color.FromKnownColor(KnownColor.PaleGreen));
            colors.Add(Color.FromKnownColor(KnownColor.Peru));


            colors.Add(Color.FromKnownColor(KnownColor.Pink));
            colors.Add(Color.FromKnownColor(KnownColor.PowderBlue));
            colors.Add(Color.FromKnownColor(KnownColor.Salmon));

            colors.Add(Color.FromKnownColor(KnownColor.RosyBrown));
            colors.Add(Color.FromKnownColor(KnownColor.SkyBlue));
            colors.Add(Color.FromKnownColor(KnownColor.SandyBrown));

            colors.Add(Color.FromKnownColor(KnownColor.SteelBlue));
            colors.Add(Color.FromKnownColor(KnownColor.Teal));
            colors.Add(Color.FromKnownColor(KnownColor.Tan));

            colors.Add(Color.FromKnownColor(KnownColor.Tomato));
            colors.Add(Color.FromKnownColor(KnownColor.Thistle));
            colors.Add(Color.FromKnownColor(KnownColor.LightCyan));

            colors.Add(Color.FromKnownColor(KnownColor.LightGreen));
            colors.Add(Color.FromKnownColor(KnownColor.LightGray));
            colors.Add(Color.FromKnownColor(KnownColor.Wheat));

            colors.Add(Color.FromKnownColor(KnownColor.RoyalBlue));
            colors.Add(Color.FromKnownColor(KnownColor.DodgerBlue));
            colors.Add(Color.FromKnownColor(KnownColor.DimGray));

            colors.Add(Color.FromKnownColor(KnownColor.Blue));
            colors.Add(Color.FromKnownColor(KnownColor.DarkGray));
            colors.Add(Color.FromKnownColor(KnownColor.DarkKhaki));

            colors.Add(Color.FromKnownColor(KnownColor.DarkOliveGreen));
            colors.Add(Color.FromKnownColor(KnownColor.DarkSlateGray));
            return colors;
        }

        [ComVisible(true)]
        public static List<KnownColor> GetColors()
        {
            List<KnownColor> colors = new List<KnownColor>();
            var knowNames = Enum.GetNames(typeof(KnownColor));
            foreach (var name in knowNames)
            {
                KnownColor knowColor = (KnownColor)Enum.Parse(typeof(KnownColor), name);
                // Keeps only members whose value is above Transparent; in the KnownColor enum this
                // drops Transparent itself and the system colours declared before it.
                if (knowColor > KnownColor.Transparent) colors.Add(knowColor);
            }
            return colors;
        }

        [ComVisible(true)]
        public static IntPtr GetRoundedRectangleRegion(int x, int y, int width, int height, int cornerRadius)
        {
            // cornerRadius is passed as both of the last two arguments; the returned handle goes
            // straight to the caller.
            return WinAPI.CreateRoundRectRgn(x, y, width, height, cornerRadius, cornerRadius);
        }

        [ComVisible(true)]
        public static GraphicsPath GetRoundedRectangle(Size size)
        {
            // Default corner radius is 8.
            return GetRoundedRectangle(size, 8);
        }

        [ComVisible(true)]
        public static GraphicsPath GetRoundedRectangle(Size size, float cornerRadius)
        {
            return GetRoundedRectangle(new RectangleF(0, 0, size.Width, size.Height), cornerRadius);
        }
        
        [ComVisible(true)]
        public static GraphicsPath GetRoundedRectangle(Size size, float topLeftCornerRadius, float topRightCornerRadius, float bottomLeftCornerRadius, float bottomRightCornerRadius)
        {
            return GetRoundedRectangle(new RectangleF(0, 0, size.Width, size.Height), topLeftCornerRadius, topRightCornerRadius, bottomLeftCornerRadius, bottomRightCornerRadius);
        }

        [ComVisible(true)]
        public static GraphicsPath GetRoundedRectangle(RectangleF rectangle)
        {
            return GetRoundedRectangle(rectangle, 8);
        }
        
        [ComVisible(true)]
        public static GraphicsPath GetRoundedRectangle(RectangleF rectangle, float cornerRadius, int padding)
        {
            // Insets every side by padding: (0,0,100,50) with padding 3 becomes (3,3,94,44); a
            // padding over half a side gives a negative size.
            var rect = new RectangleF(rectangle.X + padding, rectangle.Y + padding, rectangle.Width - (padding * 2), rectangle.Height - (padding * 2));
            return GetRoundedRectangle(rect, cornerRadius);
        }

        [ComVisible(true)]
        public static GraphicsPath GetRoundedRectangle(RectangleF rectangle, float cornerRadius)
        {
            // Trimming one unit keeps the right and bottom edges on the last pixel row and column
            // rather than one past them when the path is stroked; rectangle is a copy, so the
            // caller is unaffected.
            rectangle.Width = rectangle.Width - 1;
            rectangle.Height = rectangle.Height - 1;
            // A zero or negative radius yields a plain rectangle.
            if (cornerRadius <= 0)
            {
                GraphicsPath path = new GraphicsPath();
                path.AddRectangle(rectangle);
                path.CloseFigure();
                return path;
            }

            // A radius that would make the arcs meet becomes a capsule: 100x40 trims to 99x39, so
            // any radius of 19.5 or more takes this path.
            if (cornerRadius >= Math.Min(rectangle.Width, rectangle.Height) / 2.0) return GetCapsule(rectangle);

            float diameter = cornerRadius * 2.0f;
            var sizeF = new SizeF(diameter, diameter);
            var arcRect = new RectangleF(rectangle.Location, sizeF);

            GraphicsPath pathG = new GraphicsPath();
            // Corners run clockwise from the top-left; GraphicsPath joins each arc to the next
            // with a straight line, which forms the four edges.
            pathG.AddArc(arcRect, 180, 90);
            arcRect.X = rectangle.Right - diameter;
            pathG.AddArc(arcRect, 270, 90);
            arcRect.Y = rectangle.Bottom - diameter;
            pathG.AddArc(arcRect, 0, 90);
            arcRect.X = rectangle.Left;
            pathG.AddArc(arcRect, 90, 90);
            pathG.CloseFigure();

            return pathG;

        }

        [ComVisible(true)]
        public static GraphicsPath GetRoundedRectangle(RectangleF rectangle, float topLeftCornerRadius, float topRightCornerRadius, float bottomLeftCornerRadius, float bottomRightCornerRadius)
        {
            // No one-pixel trim and no capsule fallback here, so radii above half a side make
            // neighbouring arcs overlap.
            GraphicsPath pathG = new GraphicsPath();

            float diameter = topLeftCornerRadius * 2.0f;
            var sizeF = new SizeF(diameter, diameter);
            var arcRect = new RectangleF(rectangle.Location, sizeF);
            // A zero-length line at a square corner keeps that corner point in the figure, so the
            // joining edges meet there; the coordinates are truncated to int.
            if (diameter > 0) pathG.AddArc(arcRect, 180, 90); else pathG.AddLine((int)rectangle.Left, (int)rectangle.Top, (int)rectangle.Left, (int)rectangle.Top);

            diameter = topRightCornerRadius * 2.0f;
            sizeF = new SizeF(diameter, diameter);
            arcRect = new RectangleF(rectangle.Location, sizeF);
            arcRect.X = rectangle.Right - diameter;
            if (diameter > 0) pathG.AddArc(arcRect, 270, 90); else pathG.AddLine((int)rectangle.Right, (int)rectangle.Top, (int)rectangle.Right, (int)rectangle.Top);

            diameter = bottomRightCornerRadius * 2.0f;
            sizeF = new SizeF(diameter, diameter);
            arcRect = new RectangleF(rectangle.Location, sizeF);
            arcRect.X = rectangle.Right - diameter;
            arcRect.Y = rectangle.Bottom - diameter;
            if (diameter > 0) pathG.AddArc(arcRect, 0, 90); else pathG.AddLine((int)rectangle.Right, (int)rectangle.Bottom, (int)rectangle.Right, (int)rectangle.Bottom);

            diameter = bottomLeftCornerRadius * 2.0f;
            sizeF = new SizeF(diameter, diameter);
            arcRect = new RectangleF(rectangle.Location, sizeF);
            arcRect.X = rectangle.Left;
            arcRect.Y = rectangle.Bottom - diameter;
            if (diameter > 0) pathG.AddArc(arcRect, 90, 90); else pathG.AddLine((int)rectangle.Left, (int)rectangle.Bottom, (int)rectangle.Left, (int)rectangle.Bottom);
            pathG.CloseFigure();

            return pathG;
        }

        private static GraphicsPath GetCapsule(RectangleF rectangle)
        {
            var path = new GraphicsPath();
            try
            {
                float diameter;
                SizeF sizeF;
                RectangleF arcRect;

                // Wider than tall: the left half-circle runs 90° to 270° and the right one 270° to
                // 450°, with the straight top and bottom edges joining them.
                if (rectangle.Width > rectangle.Height)
                {
                    diameter = rectangle.Height;
                    sizeF = new SizeF(diameter, diameter);
                    arcRect = new RectangleF(rectangle.Location, sizeF);
                    path.AddArc(arcRect, 90, 180);
                    arcRect.X = rectangle.Right - diameter;
                    path.AddArc(arcRect, 270, 180);
                }
                else if (rectangle.Width < rectangle.Height)
                {
                    // Taller than wide: the top half-circle runs 180° to 360° and the bottom one
                    // 0° to 180°.
                    diameter = rectangle.Width;
                    sizeF = new SizeF(diameter, diameter);
                    arcRect = new RectangleF(rectangle.Location, sizeF);
                    path.AddArc(arcRect, 180, 180);
                    arcRect.Y = rectangle.Bottom - diameter;
                    path.AddArc(arcRect, 0, 180);
                }
                else path.AddEllipse(rectangle); 
            }
            catch (Exception)
            {
                // If adding the arcs throws, the shape falls back to an ellipse filling the
                // rectangle.
                path.AddEllipse(rectangle);
            }
            // Closing adds the last straight edge back to the first arc's start.
            path.CloseFigure();
            return path;
        }

        [ComVisible(true)]
        public static GraphicsPath GetTabButtonPath(Rectangle rectangle)
        {
            // Default radius 6, drawn as not selected.
            return GetTabButtonPath(rectangle, 6, false);
        }

        [ComVisible(true)]
        public static GraphicsPath GetTabButtonPath(Rectangle rectangle, bool selected)
        {
            return GetTabButtonPath(rectangle, 6, selected);
        }

        [ComVisible(true)]
        public static GraphicsPath GetTabButtonPath(Rectangle rectangle, int cornerRadius)
        {
            return GetTabButtonPath(rectangle, cornerRadius, false);
        }

        [ComVisible(true)]
        public static GraphicsPath GetTabButtonPath(Rectangle rectangle, int cornerRadius, bool selected)
        {
            GraphicsPath pathG = new GraphicsPath();

            float diameter;
            SizeF sizeF;
            RectangleF arcRect;

            if (selected)
            {
                // Selected tabs start with a 45° arc in a circle shifted one diameter right:
                // radius 6 puts its centre at (X+18, Top+6) and the arc's start at about (X+13.8,
                // Top+1.8), so the closing edge from the bottom-left slants up to it.
                diameter = cornerRadius * 2.0f;
                sizeF = new SizeF(diameter, diameter);
                arcRect = new RectangleF(rectangle.Location, sizeF);
                arcRect.X = rectangle.X + diameter;
                pathG.AddArc(arcRect, 225, 45);
            }
            else
            {
                diameter = cornerRadius * 2.0f;
                sizeF = new SizeF(diameter, diameter);
                arcRect = new RectangleF(rectangle.Location, sizeF);
                arcRect.X = rectangle.X;
                // Unselected tabs get an ordinary rounded top-left corner starting at rectangle.X.
                pathG.AddArc(arcRect, 180, 90);
            }

            diameter = cornerRadius * 2.0f;
            sizeF = new SizeF(diameter, diameter);
            arcRect = new RectangleF(rectangle.Location, sizeF);


            arcRect.X = rectangle.Right - diameter;
            // Top-right corner; arcRect.Right equals rectangle.Right, so the right edge below
            // stays flush with the rectangle.
            pathG.AddArc(arcRect, 270, 90);
            // The right edge goes down to the bottom, and the bottom corners stay square.
            pathG.AddLine(new PointF(arcRect.Right, rectangle.Top + diameter), new PointF(arcRect.Right, rectangle.Bottom));
            pathG.AddLine(new PointF(arcRect.Right, rectangle.Bottom), new PointF(rectangle.X, rectangle.Bottom));
            // The bottom edge ends at rectangle.X; closing the figure draws the left edge back up
            // to the first arc.
            pathG.CloseFigure();

            return pathG;
        }
    }

}
