using System;
using System.Runtime.InteropServices;
using Microsoft.VisualBasic;

namespace DraroTro.Library
{
    /// <summary>
    /// Describes a FormMove event.
    /// </summary>
    /// <remarks>
    /// This event is raised when the form is moved or resize the form.
    /// </remarks>
    [ComVisible(true)]
    public class FormMoveEventArgs : System.EventArgs
    {
        private int iX;
        private int iY;
        private int iWidth;
        private int iHeight;

        /// <summary>
        /// The left position of the Form.
        /// </summary>
        public int X
        {
            get { return iX; }
            set { iX = value; }
        }

        /// <summary>
        /// The top position of the Form.
        /// </summary>
        public int Y
        {
            get { return iY; }
            set { iY = value; }
        }

        /// <summary>
        /// The width of the Form.
        /// </summary>
        public int Width
        {
            get { return iWidth; }
            set { iWidth = value; }
        }

        /// <summary>
        /// The height of the Form.
        /// </summary>
        public int Height
        {
            get { return iHeight; }
            set { iHeight = value; }
        }


        /// <summary>
        /// Constructs a new FormMoveEventArgs with no arguments.
        /// </summary>
        public FormMoveEventArgs()
        {
        }

        /// <summary>
        /// Constructs a new FormMoveEventArgs with the specified values.
        /// </summary>
        /// <param name="x">The Left postion of the form.</param>
        /// <param name="y">The Top position of the form.</param>
        /// <param name="width">The width of the form.</param>
        /// <param name="height">The height of the form.</param>
        public FormMoveEventArgs(int x, int y, int width, int height)
        {
            X = x;
            Y = y;
            Width = width;
            Height = height;
        }
    }


    /// <summary>
    /// Describes an Opacity event.
    /// </summary>
    /// <remarks>
    /// This event is raised when the opacity of the form is changed.
    /// </remarks>
    [ComVisible(true)]
    public class OpacityEventArgs : System.EventArgs
    {
        private float iOpacity;

        /// <summary>
        /// The value to set the opacity to.
        /// </summary>
        public float Opacity
        {
            get { return iOpacity; }
            set { iOpacity = value; }
        }

        /// <summary>
        /// Constructs a new OpacityEventArgs with no arguments.
        /// </summary>
        public OpacityEventArgs()
        {
        }

        /// <summary>
        /// Constructs a new OpacityEventArgs with the specified values.
        /// </summary>
        /// <param name="opacity">The value to set the opacity to.</param>
        public OpacityEventArgs(float opacity)
        {
            Opacity = opacity;
        }
    }


    /// <summary>
    /// Descrives a FileDrop event.
    /// </summary>
    /// <remarks>
    /// This event is raised when a file is dragged onto the Form.
    /// </remarks>
    [ComVisible(true)]
    public class FileDropEventArgs : System.EventArgs
    {
        private System.IO.FileInfo iFileInfo;
        private System.Drawing.Image iSmallIcon;
        private System.Drawing.Image iLargeIcon;

        /// <summary>
        /// The file info for the file.
        /// </summary>
        public System.IO.FileInfo FileInfo
        {
            get { return iFileInfo; }
            set { iFileInfo = value; }
        }

        /// <summary>
        /// An image of the 16x16 icon associated with this file.
        /// </summary>
        public System.Drawing.Image SmallIcon
        {
            get { return iSmallIcon; }
            set { iSmallIcon = value; }
        }

        /// <summary>
        /// An image of the large icon associated with this file.
        /// </summary>
        public System.Drawing.Image LargeIcon
        {
            get { return iLargeIcon; }
            set { iLargeIcon = value; }
        }

        /// <summary>
        /// Constructs a new FileDropEventArgs with no arguments.
        /// </summary>
        public FileDropEventArgs()
        {
        }

        /// <summary>
        /// Constructs a new FileDropEventArgs with the specified values.
        /// </summary>
        /// <param name="fileInfo">The fileInfo of the dropped file.</param>
        public FileDropEventArgs(System.IO.FileInfo fileInfo)
        {
            FileInfo = fileInfo;
            SmallIcon = FileIconInfo.GetSmallIconFromFile(fileInfo.FullName).ToBitmap();
            LargeIcon = FileIconInfo.GetLargeIconFromFile(fileInfo.FullName).ToBitmap();
        }
    }



    /// <summary>
    /// Describes a Status Event
    /// </summary>
    /// <remarks>
    /// This event is raised when the Form needs to report a 
    /// change in state.  For example the plug-in form would raise this
    /// event when the application desided to hide the form and stay
    /// resident.
    /// </remarks>
    [ComVisible(true)]
    public class StatusEventArgs : System.EventArgs
    {
        private eStatus iStatus;
        private string iStatusText;

        /// <summary>
        /// The status of the plug-in.
        /// </summary>
        public eStatus Status
        {
            get { return iStatus; }
            set { iStatus = value; }
        }

        /// <summary>
        /// A description of the plug-in's state
        /// </summary>
        /// <remarks>
        /// If a message is included, usually it will be displayed by the application.
        /// </remarks>
        public string StatusText
        {
            get { return iStatusText; }
            set { iStatusText = value; }
        }


        /// <summary>
        /// Constructs a new StatusEventArgs with no arguments.
        /// </summary>
        public StatusEventArgs()
        {
        }

        /// <summary>
        /// Constructs a new StatusEventArgs with the specified values.
        /// </summary>
        /// <param name="status">The status of the plug-in.</param>
        public StatusEventArgs(eStatus status)
        {
            Status = status;
        }

        /// <summary>
        /// Constructs a new StatusEventArgs with the specified values.
        /// </summary>
        /// <param name="status">The status of the plug-in.</param>
        /// <param name="statusText">The description of the plug-in's status.</param>
        public StatusEventArgs(eStatus status, string statusText)
        {
            Status = status;
            StatusText = statusText;
        }
    }


    /// <summary>
    /// Descrives an Index event.
    /// </summary>
    /// <remarks>
    /// This event is raised when the index of an object changes.
    /// </remarks>
    [ComVisible(true)]
    public class IndexEventArgs : System.EventArgs
    {
        private int iOldIndex;
        private int iNewIndex;

        /// <summary>
        /// The index before the change.
        /// </summary>
        public int OldIndex
        {
            get { return iOldIndex; }
            set { iOldIndex = value; }
        }

        /// <summary>
        /// The new index after a change.
        /// </summary>
        public int NewIndex
        {
            get { return iNewIndex; }
            set { iNewIndex = value; }
        }

        /// <summary>
        /// Constructs a new IndexEventArgs with no arguments.
        /// </summary>
        public IndexEventArgs()
        {
        }

        /// <summary>
        /// Constructs a new IndexEventArgs with the specified values.
        /// </summary>
        /// <param name="oldIndex">The index before the change.</param>
        /// <param name="newIndex">The index after a change.</param>
        public IndexEventArgs(int oldIndex, int newIndex)
        {
            OldIndex = oldIndex;
            NewIndex = newIndex;
        }
    }


    /// <summary>
    /// Describes TextChanging event.
    /// </summary>
    /// <remarks>
    /// This event is raised when the text property of the object 
    /// is changing and allows the receiving object to modify 
    /// the text or cancel the change.
    /// </remarks>
    [ComVisible(true)]
    public class TextChangingEventArgs : System.EventArgs
    {
        private string iText;
        private bool iCancel;

        /// <summary>
        /// The text that will be set as the object's new text property. 
        /// </summary>
        public string Text
        {
            get { return iText; }
            set { iText = value; }
        }

        /// <summary>
        /// Whether or not to cancel the change in text.
        /// </summary>
        public bool Cancel
        {
            get { return iCancel; }
            set { iCancel = value; }
        }

        /// <summary>
        /// Constructs a new TextChangingEventArgs with no arguments.
        /// </summary>
        public TextChangingEventArgs()
        {
        }

        /// <summary>
        /// Constructs a new TextChangingEventArgs with the specified values.
        /// </summary>
        /// <param name="text">The new text that will change.</param>
        public TextChangingEventArgs(string text)
        {
            Text = text;
        }
    }


    /// <summary>
    /// Describes and AnimationComplete event.
    /// </summary>
    /// <remarks>
    /// This event is raised when an animation such as the Buzz animation is complete.
    /// </remarks>
    [ComVisible(true)]
    public class AnimationCompleteEventArgs : System.EventArgs
    {
        private bool iAnimationCancelled;

        /// <summary>
        /// If the aniation sequence was cancelled.
        /// </summary>
        public bool AnimationCancelled
        {
            get { return iAnimationCancelled; }
            set { iAnimationCancelled = value; }
        }


        /// <summary>
        /// Constructs a new AnimationCompleteEventArgs with no arguments.
        /// </summary>
        public AnimationCompleteEventArgs()
        {
        }

        /// <summary>
        /// Constructs a new AnimationCompleteEventArgs with the specified values.
        /// </summary>
        /// <param name="animationCancelled">If the aniation sequence was cancelled.</param>
        public AnimationCompleteEventArgs(bool animationCancelled)
        {
            AnimationCancelled = animationCancelled;
        }
    }


    /// <summary>
    /// Descrives a Progess event.
    /// </summary>
    /// <remarks>
    /// This event is raised when a parent thread needs to monitor the progress of a long
    /// running process.
    /// </remarks>
    [ComVisible(true)]
    public class ProgressEventArgs : System.EventArgs
    {
        private ProgressItem iProgressItem;

        /// <summary>
        /// The progress item.
        /// </summary>
        public ProgressItem ProgressItem
        {
            get { return iProgressItem; }
            set { iProgressItem = value; }
        }


        /// <summary>
        /// Constructs a new ProgressEventArgs with the specified values.
        /// </summary>
        /// <param name="progressItem">The progressItem that has progressed.</param>
        public ProgressEventArgs(ProgressItem progressItem)
        {
            ProgressItem = progressItem;
        }

        /// <summary>
        /// Constructs a new ProgressEventArgs with the specified values.
        /// </summary>
        /// <param name="progress">The amount of the progress in percent.</param>
        public ProgressEventArgs(int progress)
        {
            ProgressItem = new ProgressItem(progress);
        }

        /// <summary>
        /// Constructs a new ProgressEventArgs with the specified values.
        /// </summary>
        /// <param name="progress">The amount of the progress in percent.</param>
        /// <param name="description">The description of the progress.</param>
        public ProgressEventArgs(int progress, string description)
        {
            ProgressItem = new ProgressItem(progress, new ResultItem(eResult.Success, description));
        }

        /// <summary>
        /// Constructs a new ProgressEventArgs with the specified values.
        /// </summary>
        /// <param name="progress">The amount of the progress in percent.</param>
        /// <param name="result">The result of the process.</param>
        public ProgressEventArgs(int progress, ResultItem result)
        {
            ProgressItem = new ProgressItem(progress, result);
        }
    }


    /// <summary>
    /// Descrives an Exception event.
    /// </summary>
    /// <remarks>
    /// This event is raised whenever an object wants to tell another object
    /// that an Exception has occured.  This event is most commonly raised by 
    /// objects working in a separate thread who do not want to crash the entire
    /// application.
    /// </remarks>
    [ComVisible(true)]
    public class ExceptionEventArgs : System.EventArgs
    {
        private System.Exception iException;

        /// <summary>
        /// The exception that occured.
        /// </summary>
        public System.Exception Exception
        {
            get { return iException; }
            set { iException = value; }
        }

        /// <summary>
        /// Constructs a new ExceptionEventArgs with no arguments.
        /// </summary>
        public ExceptionEventArgs()
        {
        }

        /// <summary>
        /// Constructs a new ExceptionEventArgs with the specified values.
        /// </summary>
        /// <param name="exception">The exception that occured.</param>
        public ExceptionEventArgs(System.Exception exception)
        {
            Exception = exception;
        }
    }


    /// <summary>
    /// Describes an OperationComplete event.
    /// </summary>
    /// <remarks>
    /// This event is raised whenever an object completes an operation and wants to wants to tell another object
    /// </remarks>
    [ComVisible(true)]
    public class OperationCompleteEventArgs : System.EventArgs
    {
        private bool iOperationCancelled;

        /// <summary>
        /// If the operation was cancelled.
        /// </summary>
        public bool OperationCancelled
        {
            get { return iOperationCancelled; }
            set { iOperationCancelled = value; }
        }


        /// <summary>
        /// Constructs a new OperationCompleteEventArgs with no arguments.
        /// </summary>
        public OperationCompleteEventArgs()
        {
        }


        /// <summary>
        /// Constructs a new OperationCompleteEventArgs with the specified values.
        /// </summary>
        /// <param name="cancelled">If the operation was cancelled.</param>
        public OperationCompleteEventArgs(bool cancelled)
        {
            OperationCancelled = cancelled;
        }
    }


    /// <summary>
    /// Describes a LicenceNotFound event.
    /// </summary>
    /// <remarks>
    /// This event is raised when the licence is required to run, but not found.
    /// </remarks>
    [ComVisible(true)]
    public class LicenceNotFoundArgs : System.EventArgs
    {
        private System.Exception iException;
        private string iProductName;

        /// <summary>
        /// The exception for the invalid licence.
        /// </summary>
        public System.Exception Exception
        {
            get { return iException; }
            set { iException = value; }
        }

        /// <summary>
        /// The product name for the missed licence.
        /// </summary>
        public string ProductName
        {
            get { return iProductName; }
            set { iProductName = value; }
        }


        /// <summary>
        /// Constructs a new LicenceNotFoundArgs with no arguments.
        /// </summary>
        public LicenceNotFoundArgs()
        {
        }

        /// <summary>
        /// Constructs a new LicenceNotFoundArgs with the specified values.
        /// </summary>
        /// <param name="productName">The product missing the licence.</param>
        /// <param name="exception">The original exception message for the licence.</param>
        public LicenceNotFoundArgs(string productName, System.Exception exception)
        {
            ProductName = productName;
            Exception = exception;
        }
    }
}
