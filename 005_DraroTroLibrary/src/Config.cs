using System;
using System.Configuration;
using System.Runtime.InteropServices;

namespace DraroTro.Library
{
    [ComVisible(true)]
    public class Config
    {
        /// <summary>
        /// The log mode, read from the application setting named Keys.Mode; Normal when it is
        /// not set.
        /// </summary>
        [ComVisible(true)]
        public static eMode Mode
        {
            get
            {
                string mode = ConfigurationManager.AppSettings[Keys.Mode];
                if (string.IsNullOrEmpty(mode))
                    return eMode.Normal;

                return (eMode)Enum.Parse(typeof(eMode), mode, true);
            }
        }
    }
}
