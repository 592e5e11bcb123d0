/*
 * Ties license checks to a Windows Forms control. A constructor subscribes to the control's
 * ParentChanged, and once a parent form is found the monitor hooks that form's Load and Shown.
 * Shown calls CheckLicense, which starts an asynchronous check through Licensing; an error from it
 * leads to an activation attempt, and a failed activation arms a timer that checks again.
 * DisableDesign turns the check off and makes Load throw under a debugger.
 */
using DraroTro.Library.DraroTro.ProductActivation;
using System;
using System.Runtime.InteropServices;
using System.Diagnostics;
using System.Windows.Forms;

namespace DraroTro.Library
{
    [ComVisible(true)]
    [DebuggerNonUserCode]
    public class LicenseMonitor
    {
        private string _productName;
        private const int RetryInterval = 300000; // 5 minutes
        [ComVisible(true)]
        public string ProductName
        {
            get { return _productName; }
            set { _productName = value; }
        }

        private byte[] _distributable;
        [ComVisible(true)]
        public byte[] Distributable
        {
            get { return _distributable; }
            set { _distributable = value; }
        }

        private string _distributableName;
        [ComVisible(true)]
        public string DistributableName
        {
            get { return _distributableName; }
            set { _distributableName = value; }
        }

        private bool _disableDesign;
        [ComVisible(true)]
        public bool DisableDesign
        {
            get { return _disableDesign; }
            set { _disableDesign = value; }
        }
        
        /// <summary>
        /// Sets DisableDesign to true and is the only constructor that hooks Layout, so unless
        /// DisableDesign is later cleared, this monitor only guards against design mode and
        /// debugging.
        /// </summary>
        public LicenseMonitor(Control sender, bool disableDesign)
        {
            DisableDesign = true;
            sender.Layout += new LayoutEventHandler(sender_Layout);
            sender.ParentChanged += new EventHandler(sender_ParentChanged);
        }

        private void sender_Layout(object sender, LayoutEventArgs e)
        {
            if (SharedFunctions.IsDesignMode())
                throw new Exception(Keys.ErrorMessages.DesignModeNotSupported);
        }

        /// <summary>
        /// Leaves Distributable and DistributableName null, and they reach
        /// Licensing.ActivateProduct that way on error.
        /// </summary>
        public LicenseMonitor(Control sender, string productName)
        {
            ProductName = productName;
            sender.ParentChanged += new EventHandler(sender_ParentChanged);
        }

        public LicenseMonitor(Control sender, string productName, byte[] distributable, string distributableName)
        {
            ProductName = productName;
            Distributable = distributable;
            DistributableName = distributableName;
            sender.ParentChanged += new EventHandler(sender_ParentChanged);
        }

        /// <summary>
        /// When the control has no form yet, the same handler is attached to its parent's
        /// ParentChanged, so the search climbs one level each time an ancestor gets a new parent,
        /// until a form turns up.
        /// </summary>
        private void sender_ParentChanged(object sender, EventArgs e)
        {
            Form form = ((Control)sender).GetParentForm();
            if (form != null)
            {
                form.Shown += new EventHandler(parentForm_Shown);
                form.Load += new EventHandler(parentForm_Load);
            }
            else if (((Control)sender).Parent != null)
                ((Control)sender).Parent.ParentChanged += new EventHandler(sender_ParentChanged);
        }

        private void parentForm_Load(object sender, EventArgs e)
        {
            if (DisableDesign && Debugger.IsAttached)
                throw new Exception(Keys.ErrorMessages.DebugModeNotSupported);
        }

        /// <summary>
        /// Skipped when DisableDesign is set or in design mode, so the first check runs only at run
        /// time, once the form is displayed.
        /// </summary>
        private void parentForm_Shown(object sender, EventArgs e)
        {
            if (DisableDesign)
                return;

            if (!SharedFunctions.IsDesignMode())
                CheckLicense();
        }

        /// <summary>
        /// The timer is stopped before rechecking, so each failed activation yields one retry; a
        /// further failure creates a fresh timer.
        /// </summary>
        private void timer_Tick(object sender, EventArgs e)
        {
            Timer timer = (Timer)sender;
            timer.Stop();
            CheckLicense();
        }

        /// <summary>
        /// The error details are not read: any check error goes straight to ActivateProduct, and
        /// only a false result schedules a retry.
        /// </summary>
        private void Licensing_OnError(object sender, ExceptionEventArgs e)
        {
            bool result = Licensing.ActivateProduct(ProductName, Distributable, DistributableName);
            if (!result)
            {
                Timer timer = new Timer();
                timer.Interval = RetryInterval;
                timer.Tick += new EventHandler(timer_Tick);
                timer.Start();
            }
        }

        private void Licensing_OnSuccess(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Removing each handler before adding it keeps at most one subscription of this monitor on
        /// Licensing's events, since delegates to the same method on the same instance compare
        /// equal; without it, each timer recheck would add another subscription and run the
        /// handlers once more per event.
        /// </summary>
        private void CheckLicense()
        {
            Licensing.OnSuccess -= new EventHandler(Licensing_OnSuccess);
            Licensing.OnError -= new EventHandler<ExceptionEventArgs>(Licensing_OnError);
            Licensing.OnSuccess +=new EventHandler(Licensing_OnSuccess);
            Licensing.OnError +=new EventHandler<ExceptionEventArgs>(Licensing_OnError);
            Licensing.CheckLicenseAsync(ProductName);
        }
    }
}
