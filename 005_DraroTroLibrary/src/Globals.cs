/*
 * Each method passes its arguments unchanged to a function of MyGraphics, SharedFunctions or
 * Labels, or to an extension method on Control or DateTime, and returns that function's result.
 * Callers get one flat set of entry points this way, and no method adds logic of its own.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace DraroTro.Library
{
    /// <summary>
    /// The library's functions that Visual Basic callers name on the namespace itself
    /// (Library.DrawImage) or import with it: a standard module to them.
    /// </summary>
    [StandardModule]
    [ComVisible(true)]
    public static class Globals
    {
        [ComVisible(true)]
        public static void DrawImage(Graphics graphics, Image image, Rectangle rectangle)
        {
            // This overload names no stretch mode and leaves that choice to MyGraphics.
            MyGraphics.DrawImage(graphics, image, rectangle);
        }

        [ComVisible(true)]
        public static void DrawImage(Graphics graphics, Image image, Rectangle rectangle, eStretchMode stretchMode)
        {
            MyGraphics.DrawImage(graphics, image, rectangle, stretchMode);
        }

        [ComVisible(true)]
        public static GraphicsPath GetRoundedRectangle(Rectangle rectangle, float cornerRadius)
        {
            return MyGraphics.GetRoundedRectangle(rectangle, cornerRadius);
        }

        [ComVisible(true)]
        public static List<ColumnInfo> GetColumnInfos(object item)
        {
            // The item is passed on as it is; SharedFunctions decides which kinds of item yield
            // columns.
            return SharedFunctions.GetColumnInfos(item);
        }

        [ComVisible(true)]
        public static string GetLabel(string columnName)
        {
            return Labels.GetLabel(columnName);
        }

        [ComVisible(true)]
        public static string GetDirectionText(eDirection direction)
        {
            return SharedFunctions.GetDirectionText(direction);
        }

        [ComVisible(true)]
        public static Form GetParentForm(Control control)
        {
            // The call goes to an extension method, so a null control reaches that method instead
            // of failing here.
            return control.GetParentForm();
        }

        [ComVisible(true)]
        public static int DayNumber(DateTime date)
        {
            // DayNumber is likewise an extension method on DateTime, called here on the given
            // date.
            return date.DayNumber();
        }
    }
}
