using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Drawing;
using System.Diagnostics.CodeAnalysis;
using System.Security.Permissions;
using System.Security;

namespace DraroTro.Library
{
    [DesignTimeVisible(true), ComVisible(true)]
    public class ActiveXControl : UserControl, IObjectSafety
    {
        private ObjectSafetyOptions m_options;

        
        [ComVisible(true)]
        public long GetInterfaceSafetyOptions(ref Guid iid, out int pdwSupportedOptions, out int pdwEnabledOptions)
        {
            // Return the options supported by this control
            pdwSupportedOptions = (int)m_options;
            // Return the option currently set to identify the control as   
            // Safe for Initializing or Safe for Scripting 
            pdwEnabledOptions = (int)m_options;
          
            return 0; // S_OK
        }

        [ComVisible(true)]
        public long SetInterfaceSafetyOptions(ref Guid iid, int dwOptionSetMask, int dwEnabledOptions)
        {
            return 0; // S_OK
        }



        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // ActiveXControl
            // 
            this.Name = "ActiveXControl";
            this.Size = new System.Drawing.Size(298, 182);
            this.ResumeLayout(false);
        }

        public ActiveXControl()
        {
            m_options = (ObjectSafetyOptions.INTERFACESAFE_FOR_UNTRUSTED_CALLER | ObjectSafetyOptions.INTERFACESAFE_FOR_UNTRUSTED_DATA);
        }
    }
}
