/*
 * Plain data holders passed between the library and its callers. Each class is filled through its
 * constructor and exposes its values as settable properties without checks, so any value, null
 * included, is accepted.
 */
using System;
using System.Drawing;
using System.Runtime.InteropServices;

namespace DraroTro.Library
{
    [ComVisible(true)]
    public class CustomProperty
    {
        public CustomProperty(string property, object value)
        {
            Property = property;
            Value = value;
        }

        [ComVisible(true)]
        public string Property { get; set; }

        [ComVisible(true)]
        public object Value { get; set; }
    }

    /// <summary>A text shown beside an image, as in a grid cell.</summary>
    [ComVisible(true)]
    public class ImageTextField
    {
        /// <summary>
        /// The image is held by reference; this class neither copies nor disposes it.
        /// </summary>
        public ImageTextField(string text, Image image)
        {
            Text = text;
            Image = image;
        }

        [ComVisible(true)]
        public string Text { get; set; }

        [ComVisible(true)]
        public Image Image { get; set; }

        /// <summary>
        /// A list or grid that shows items by ToString displays the text alone, without the image.
        /// </summary>
        public override string ToString()
        {
            return Text;
        }
    }

    /// <summary>The name, caption and type of a column of a data source.</summary>
    [ComVisible(true)]
    public class ColumnInfo
    {
        /// <summary>
        /// With no label given, the column name serves as its caption; for example,
        /// ColumnInfo("Age", typeof(int)) has the label "Age".
        /// </summary>
        public ColumnInfo(string columnName, Type dataType)
            : this(columnName, columnName, dataType)
        {
        }

        public ColumnInfo(string columnName, string label, Type dataType)
        {
            ColumnName = columnName;
            Label = label;
            DataType = dataType;
        }

        [ComVisible(true)]
        public string ColumnName { get; set; }

        [ComVisible(true)]
        public string Label { get; set; }

        [ComVisible(true)]
        public Type DataType { get; set; }
    }

    /// <summary>The outcome of one step of a process.</summary>
    [ComVisible(true)]
    public class ResultItem
    {
        public ResultItem(eResult result, string description)
        {
            Result = result;
            Description = description;
        }

        [ComVisible(true)]
        public eResult Result { get; set; }

        [ComVisible(true)]
        public string Description { get; set; }
    }

    /// <summary>The progress of a long running process in percent, with the result so far.</summary>
    [ComVisible(true)]
    public class ProgressItem
    {
        /// <summary>
        /// Progress is stored as given, and nothing keeps it within 0 to 100.
        /// </summary>
        public ProgressItem(int progress)
            : this(progress, null)
        {
        }

        /// <summary>
        /// Result may be null, which is what the one-argument constructor passes.
        /// </summary>
        public ProgressItem(int progress, ResultItem result)
        {
            Progress = progress;
            Result = result;
        }

        [ComVisible(true)]
        public int Progress { get; set; }

        [ComVisible(true)]
        public ResultItem Result { get; set; }
    }
}
