namespace JunkFilesCleaner.Properties {

    /// <summary>
    /// The program's icons and images (Resources.resx; blank placeholders).
    /// </summary>
    internal class Resources {

        private static global::System.Resources.ResourceManager resourceMan;

        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (resourceMan == null) {
                    resourceMan = new global::System.Resources.ResourceManager("JunkFilesCleaner.Properties.Resources", typeof(Resources).Assembly);
                }
                return resourceMan;
            }
        }

        internal static global::System.Drawing.Icon ICO_APPLICATION {
            get { return (global::System.Drawing.Icon)ResourceManager.GetObject("ICO_APPLICATION"); }
        }

        internal static global::System.Drawing.Icon ICO_REGISTER {
            get { return (global::System.Drawing.Icon)ResourceManager.GetObject("ICO_REGISTER"); }
        }

        internal static global::System.Drawing.Icon ICO_UPDATE {
            get { return (global::System.Drawing.Icon)ResourceManager.GetObject("ICO_UPDATE"); }
        }

        internal static global::System.Drawing.Icon ICO_SCAN {
            get { return (global::System.Drawing.Icon)ResourceManager.GetObject("ICO_SCAN"); }
        }

        internal static global::System.Drawing.Icon ICO_SELECT {
            get { return (global::System.Drawing.Icon)ResourceManager.GetObject("ICO_SELECT"); }
        }

        internal static global::System.Drawing.Icon ICO_DESELECT {
            get { return (global::System.Drawing.Icon)ResourceManager.GetObject("ICO_DESELECT"); }
        }

        internal static global::System.Drawing.Icon ICO_DELETE {
            get { return (global::System.Drawing.Icon)ResourceManager.GetObject("ICO_DELETE"); }
        }

        internal static global::System.Drawing.Icon ICO_HELP {
            get { return (global::System.Drawing.Icon)ResourceManager.GetObject("ICO_HELP"); }
        }

        internal static global::System.Drawing.Icon ICO_ABOUT {
            get { return (global::System.Drawing.Icon)ResourceManager.GetObject("ICO_ABOUT"); }
        }

        internal static global::System.Drawing.Icon ICO_CLOSE {
            get { return (global::System.Drawing.Icon)ResourceManager.GetObject("ICO_CLOSE"); }
        }

        internal static global::System.Drawing.Icon ICO_OPEN {
            get { return (global::System.Drawing.Icon)ResourceManager.GetObject("ICO_OPEN"); }
        }

        internal static global::System.Drawing.Icon ICO_PROPERTIES {
            get { return (global::System.Drawing.Icon)ResourceManager.GetObject("ICO_PROPERTIES"); }
        }

        internal static global::System.Drawing.Icon ICO_ADD_SKIP_LIST {
            get { return (global::System.Drawing.Icon)ResourceManager.GetObject("ICO_ADD_SKIP_LIST"); }
        }

        internal static global::System.Drawing.Icon ICO_SKIP_LIST {
            get { return (global::System.Drawing.Icon)ResourceManager.GetObject("ICO_SKIP_LIST"); }
        }

        internal static global::System.Drawing.Icon ICO_JUNK_REMOVAL {
            get { return (global::System.Drawing.Icon)ResourceManager.GetObject("ICO_JUNK_REMOVAL"); }
        }

        internal static global::System.Drawing.Icon ICO_CUSTOM_FILE_MASK {
            get { return (global::System.Drawing.Icon)ResourceManager.GetObject("ICO_CUSTOM_FILE_MASK"); }
        }

        internal static global::System.Drawing.Bitmap IMG_PROCESSING {
            get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("IMG_PROCESSING"); }
        }

        internal static global::System.Drawing.Bitmap IMG_NOT_EMPTY_FOLDER {
            get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("IMG_NOT_EMPTY_FOLDER"); }
        }

        internal static global::System.Drawing.Bitmap IMG_EMPTY_FOLDER {
            get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("IMG_EMPTY_FOLDER"); }
        }
    }
}
