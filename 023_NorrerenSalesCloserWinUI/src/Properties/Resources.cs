namespace Norreren.SalesCloser.WinUI.Properties {
    /// <summary>
    ///   The images of the SalesCloser screens, kept in Properties\Resources.resx.
    /// </summary>
    internal class Resources {

        private static global::System.Resources.ResourceManager resourceMan;

        internal Resources() {
        }

        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    resourceMan = new global::System.Resources.ResourceManager("Norreren.SalesCloser.WinUI.Properties.Resources", typeof(Resources).Assembly);
                }
                return resourceMan;
            }
        }

        internal static global::System.Drawing.Bitmap salescloser_header {
            get { return ((global::System.Drawing.Bitmap)(ResourceManager.GetObject("salescloser_header"))); }
        }

        internal static global::System.Drawing.Bitmap settings_16 {
            get { return ((global::System.Drawing.Bitmap)(ResourceManager.GetObject("settings_16"))); }
        }

        internal static global::System.Drawing.Bitmap about_16 {
            get { return ((global::System.Drawing.Bitmap)(ResourceManager.GetObject("about_16"))); }
        }

        internal static global::System.Drawing.Bitmap help_16 {
            get { return ((global::System.Drawing.Bitmap)(ResourceManager.GetObject("help_16"))); }
        }

        internal static global::System.Drawing.Bitmap close_16 {
            get { return ((global::System.Drawing.Bitmap)(ResourceManager.GetObject("close_16"))); }
        }
    }
}
