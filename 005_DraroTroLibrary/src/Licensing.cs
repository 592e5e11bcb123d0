using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Threading;
using DraroTro.Library.DraroTro.ProductActivation;

namespace DraroTro.Library
{
    /// <summary>
    /// Checks the software licence installed for a product, an encrypted SoftwareLicense in
    /// the user's DraroTro\Licenses folder, and activates products with the ProductActivation
    /// web service.
    /// </summary>
    [ComVisible(true)]
    public static class Licensing
    {
        [method: ComVisible(true)]
        public static event EventHandler OnSuccess;

        [method: ComVisible(true)]
        public static event EventHandler<ExceptionEventArgs> OnError;

        [ComVisible(true)]
        public static string GetLicensePath(string productName)
        {
            string folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), Path.Combine("DraroTro", "Licenses"));
            return Path.Combine(folder, productName + ".lic");
        }

        /// <summary>
        /// Checks the product's licence on another thread, then raises OnSuccess or OnError on
        /// the caller's synchronization context.
        /// </summary>
        [ComVisible(true)]
        public static void CheckLicenseAsync(string productName)
        {
            SynchronizationContext context = SynchronizationContext.Current ?? new SynchronizationContext();
            ThreadPool.QueueUserWorkItem(delegate
            {
                Exception error = CheckLicense(productName);
                context.Post(delegate
                {
                    if (error == null)
                    {
                        if (OnSuccess != null)
                            OnSuccess(null, EventArgs.Empty);
                    }
                    else if (OnError != null)
                        OnError(null, new ExceptionEventArgs(error));
                }, null);
            });
        }

        /// <summary>
        /// Returns why the product's licence is not valid: missing, unreadable, for another
        /// product, marked invalid or out of its dates; Nothing when it is valid.
        /// </summary>
        [ComVisible(true)]
        public static Exception CheckLicense(string productName)
        {
            string path = GetLicensePath(productName);
            if (!File.Exists(path))
                return new Exception(Keys.ErrorMessages.MissingSoftwareLicense);

            SoftwareLicense license;
            try
            {
                license = SoftwareLicense.FromFile(path, true);
            }
            catch (Exception ex)
            {
                return new Exception(Keys.ErrorMessages.InvalidSoftwareLicense, ex);
            }

            if (license.Product != productName || license.Invalid || license.HasExpired())
                return new Exception(Keys.ErrorMessages.InvalidSoftwareLicense);

            return null;
        }

        /// <summary>
        /// Asks the ProductActivation web service to activate the product on this machine with
        /// the key of its installed licence. True only when the service accepts and a valid
        /// licence is installed.
        /// </summary>
        [ComVisible(true)]
        public static bool ActivateProduct(string productName, byte[] distributable, string distributableName)
        {
            string licenseKey = "";
            try
            {
                licenseKey = SoftwareLicense.FromFile(GetLicensePath(productName), true).LicenseKey;
            }
            catch (Exception)
            {
            }

            try
            {
                using (ProductActivation service = new ProductActivation())
                {
                    service.ActivateProduct(licenseKey, productName, Environment.MachineName, licenseKey);
                }
            }
            catch (Exception)
            {
                return false;
            }

            return CheckLicense(productName) == null;
        }
    }
}
