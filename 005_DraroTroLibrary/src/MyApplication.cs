using System;
using System.Reflection;
using System.Runtime.InteropServices;

namespace DraroTro.Library
{
    [ComVisible(true)]
    public class MyApplication
    {
        [ComVisible(true)]
        public static string ProductName
        {
            get
            {
                // The calling assembly must carry AssemblyProductAttribute; otherwise
                // GetCustomAttribute returns null and reading Product throws
                // NullReferenceException.
                AssemblyProductAttribute attribute = (AssemblyProductAttribute)Attribute.GetCustomAttribute(
                    Assembly.GetCallingAssembly(),
                    typeof(AssemblyProductAttribute)
                    );

                return attribute.Product;
            }
        }

        [ComVisible(true)]
        public static string Version
        {
            get
            {
                return Assembly.GetCallingAssembly().GetName().Version.ToString();
            }
        }

        [ComVisible(true)]
        public static string Platform
        {
            get { return Environment.OSVersion.Platform.ToString(); }
        }

        [ComVisible(true)]
        public static string OperaingSystem
        {
            get { return Environment.OSVersion.ToString(); }
        }

        [ComVisible(true)]
        public static string Copyright
        {
            get
            {
                AssemblyCompanyAttribute attribute = (AssemblyCompanyAttribute)Attribute.GetCustomAttribute(
                    Assembly.GetCallingAssembly(),
                    typeof(AssemblyCompanyAttribute)
                    );
                var company = attribute.Company;
                return string.Format("Copyright © {0} {1}", company, DateTime.Now.Year.ToString());
            }
        }

        [ComVisible(true)]
        public static string CompanyName
        {
            get
            {
                AssemblyCompanyAttribute attribute = (AssemblyCompanyAttribute)Attribute.GetCustomAttribute(
                    Assembly.GetCallingAssembly(),
                    typeof(AssemblyCompanyAttribute)
                    );

                return attribute.Company;
            }
        }
    }
}

namespace DraroTro.Library
{
    /// <summary>The calling assembly's information, under the name the controls use.</summary>
    [ComVisible(true)]
    public class AssemblyInfo : MyApplication
    {
    }
}
