namespace Infragistics.Web.UI.Design.Properties {
    using System;
    /// <summary>
    /// Strongly typed accessor for the designers' images, embedded in this assembly as files.
    /// </summary>
    internal class Resources {
        
        internal Resources() {
        }
        
        /// <summary>
        /// The background of the header of the designers' editor form.
        /// </summary>
        internal static global::System.Drawing.Bitmap DesignerHeader {
            get {
                return new global::System.Drawing.Bitmap(typeof(Resources).Assembly.GetManifestResourceStream("Infragistics.Web.UI.Design.Properties.DesignerHeader.png"));
            }
        }
    }
}
