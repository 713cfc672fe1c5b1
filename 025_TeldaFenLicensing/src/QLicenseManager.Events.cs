using System;

namespace TeldaFen.Licensing{
    public sealed partial class QLicenseManager{
        /// <summary>
        /// Raised after Unregister has deactivated the licence.
        /// </summary>
        public delegate void LicenseDeletedEventHandler(object sender, EventArgs e);
    }}
