namespace DraroTro.Library.Properties {
    
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class Resources {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    resourceMan = new global::System.Resources.ResourceManager("DraroTro.Library.Properties.Resources", typeof(Resources).Assembly);
                }
                return resourceMan;
            }
        }
        
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }

        internal static System.Drawing.Bitmap MinClose {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("MinClose", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap MinClose_CloseOn {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("MinClose_CloseOn", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap MinClose_ClosePress {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("MinClose_ClosePress", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap MinClose_MinOn {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("MinClose_MinOn", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap MinClose_MinPress {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("MinClose_MinPress", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap Close_On_Wide {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("Close_On_Wide", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap Close_Press_Wide {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("Close_Press_Wide", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap Close_Wide {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("Close_Wide", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap MinResClose {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("MinResClose", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap MinResClose_MinOn {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("MinResClose_MinOn", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap MinResClose_MinPress {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("MinResClose_MinPress", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap MinResClose_ResOn {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("MinResClose_ResOn", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap MinResClose_ResPress {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("MinResClose_ResPress", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap MinResClose_CloseOn {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("MinResClose_CloseOn", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap MinResClose_ClosePress {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("MinResClose_ClosePress", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap MinMaxClose {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("MinMaxClose", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap MinMaxClose_MinOn {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("MinMaxClose_MinOn", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap MinMaxClose_MinPress {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("MinMaxClose_MinPress", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap MinMaxClose_MaxOn {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("MinMaxClose_MaxOn", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap MinMaxClose_MaxPress {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("MinMaxClose_MaxPress", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap MinMaxClose_CloseOn {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("MinMaxClose_CloseOn", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap MinMaxClose_ClosePress {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("MinMaxClose_ClosePress", resourceCulture)));
            }
        }
    }
}
