/*
 * Describes one license (product, version, user, machine id, key, a validity window and an Invalid
 * flag) and stores it as XML through XMLSerializer, optionally encrypted by Encryption with
 * class-wide key bytes. Saving and loading must be paired: a file written with encryption must be
 * read with isEncrypted true, because nothing in the text marks which form it has. HasExpired
 * checks only the date window, and no code here reads Invalid.
 */
using System;
using System.Text;
using System.IO;
using System.Runtime.InteropServices;

namespace DraroTro.Library
{
    [Serializable]
    [ComVisible(true)]
    public class SoftwareLicense
    {
        /// <summary>
        /// One key shared by all instances and passed to both Encryption.Encrypt and
        /// Encryption.Decrypt, so saving and loading depend on the same bytes.
        /// </summary>
        private static byte[] bytes = Encoding.ASCII.GetBytes("CHANGEME");
        private string _product;
        [ComVisible(true)]
        public string Product
        {
            get { return _product; }
            set { _product = value; }
        }

        private string _version;
        [ComVisible(true)]
        public string Version
        {
            get { return _version; }
            set { _version = value; }
        }
        private string _user;
        [ComVisible(true)]
        public string User
        {
            get { return _user; }
            set { _user = value; }
        }
        private string _mac;
        [ComVisible(true)]
        public string UniqueMachineId
        {
            get { return _mac; }
            set { _mac = value; }
        }
        private string _serialNumber;
        [ComVisible(true)]
        public string LicenseKey
        {
            get { return _serialNumber; }
            set { _serialNumber = value; }
        }

        private DateTime _startsOn;
        [ComVisible(true)]
        public DateTime StartsOn
        {
            get { return _startsOn; }
            set { _startsOn = value; }
        }

        private DateTime _expiresOn;
        [ComVisible(true)]
        public DateTime ExpiresOn
        {
            get { return _expiresOn; }
            set { _expiresOn = value; }
        }

        private bool _invalid;
        [ComVisible(true)]
        public bool Invalid
        {
            get { return _invalid; }
            set { _invalid = value; }
        }

        public SoftwareLicense()
        {
        }

        /// <summary>
        /// LicenseKey and UniqueMachineId stay null here, and Invalid starts false.
        /// </summary>
        public SoftwareLicense(string product, string version, string user, DateTime startsOn, DateTime expiresOn)
        {
            Product = product;
            Version = version;
            User = user;
            StartsOn = startsOn;
            ExpiresOn = expiresOn;
        }

        /// <summary>
        /// LicenseKey is still left null; only its property setter assigns it.
        /// </summary>
        public SoftwareLicense(string product, string version, string user, string uniqueMachineId, DateTime startsOn, DateTime expiresOn)
        {
            Product = product;
            Version = version;
            UniqueMachineId = uniqueMachineId;
            User = user;
            StartsOn = startsOn;
            ExpiresOn = expiresOn;
        }

        [ComVisible(true)]
        public void SaveToFile(string filePath)
        {
            SaveToFile(filePath, false);
        }

        /// <summary>
        /// Any failure in serializing, encrypting or writing becomes a plain Exception whose
        /// message is the save error text, ": " and the original message; the original exception is
        /// not attached. File.WriteAllText replaces an existing file.
        /// </summary>
        [ComVisible(true)]
        public void SaveToFile(string filePath, bool isEncrypted)
        {
            try
            {
                var str = isEncrypted
                              ? ToEncryptedXml()
                              : ToXml();

                System.IO.File.WriteAllText(filePath, str);
            }
            catch (Exception ex)
            {
                throw new Exception(string.Format("{0}: {1}", Keys.ErrorMessages.UnableToSaveSoftwareLicenseToFile, ex.Message));
            }
        }

        [ComVisible(true)]
        public bool HasExpired()
        {
            // A license that is not yet valid counts as expired: with StartsOn ten minutes ahead,
            // onValidDate is +10 minutes, and the method returns true before it looks at
            // ExpiresOn.
            var onValidDate = this.StartsOn.Subtract(DateTime.Now);
            if (onValidDate.TotalMinutes > 0)
            {
                return true;
            }

            // An hour past ExpiresOn gives +60 minutes and true. At exactly StartsOn or ExpiresOn
            // the difference is zero, so the license is still current. Both checks use local
            // DateTime.Now.
            var offValidDate = DateTime.Now.Subtract(this.ExpiresOn);
            if (offValidDate.TotalMinutes > 0)
            {
                return true;
            }

            return false;
        }

        [ComVisible(true)]
        public string ToXml()
        {
            return XMLSerializer.Serialize<SoftwareLicense>(this);
        }

        [ComVisible(true)]
        public string ToEncryptedXml()
        {
            var xml = XMLSerializer.Serialize<SoftwareLicense>(this);
            return Encryption.Encrypt(xml, bytes);
        }

        [ComVisible(true)]
        public static SoftwareLicense FromFile(string filePath)
        {
            return FromFile(filePath, false);
        }

        /// <summary>
        /// Read errors such as a missing file come from File.ReadAllText unwrapped, unlike errors
        /// in saving.
        /// </summary>
        [ComVisible(true)]
        public static SoftwareLicense FromFile(string filePath, bool isEncrypted)
        {
            var str = System.IO.File.ReadAllText(filePath);
            if (!isEncrypted)
                return FromXml(str);

            return FromEncryptedXml(str);
        }
        
        [ComVisible(true)]
        public static SoftwareLicense FromXml(string xml)
        {
            // Any deserialization error is rethrown as UnableToParseSoftwareLicenseException,
            // which carries only the inner message.
            try
            {
                return XMLSerializer.DeserializeObject<SoftwareLicense>(xml);
            }
            catch (Exception ex)
            {
                throw new UnableToParseSoftwareLicenseException(ex.Message);
            }
        }
        [ComVisible(true)]
        public static SoftwareLicense FromEncryptedXml(string encryptedXml)
        {
            // Decryption errors are not wrapped; only the parse step that follows converts
            // failures.
            var decryptedXml = Encryption.Decrypt(encryptedXml, bytes); 
            return FromXml(decryptedXml);
        }
    }

    [ComVisible(true)]
    public class UnableToParseSoftwareLicenseException : Exception
    {
        public UnableToParseSoftwareLicenseException(string message)
            : base(string.Format("{0} {1}", Keys.ErrorMessages.UnableToParseSoftwareLicense, message))
        {
        }
    }
}
