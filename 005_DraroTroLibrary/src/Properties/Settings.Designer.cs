namespace DraroTro.Library.Properties {
    
    /// <summary>
    /// The library's settings. The ProductActivation web service is looked for on this machine.
    /// </summary>
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal sealed partial class Settings : global::System.Configuration.ApplicationSettingsBase {
        
        private static Settings defaultInstance = ((Settings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));
        
        public static Settings Default {
            get {
                return defaultInstance;
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Configuration.SpecialSettingAttribute(global::System.Configuration.SpecialSetting.WebServiceUrl)]
        [global::System.Configuration.DefaultSettingValueAttribute("http://localhost:8731/ProductActivation.asmx")]
        public string DraroTro_Library_DraroTro_ProductActivation_ProductActivation {
            get {
                return ((string)(this["DraroTro_Library_DraroTro_ProductActivation_ProductActivation"]));
            }
        }
    }
}
