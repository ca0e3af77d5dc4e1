namespace VALRABEX.ActiveXProjects.Properties {
    
    
    /// <summary>
    ///   The images of Resources.resx: the card's link arrow and missing-image picture, and the
    ///   tree grid's blank, zoom and no-zoom pictures.
    /// </summary>
    internal class Resources {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        internal Resources() {
        }
        
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    resourceMan = new global::System.Resources.ResourceManager("VALRABEX.ActiveXProjects.Properties.Resources", typeof(Resources).Assembly);
                }
                return resourceMan;
            }
        }
        
        internal static global::System.Drawing.Bitmap linkArrow {
            get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("linkArrow"); }
        }
        
        internal static global::System.Drawing.Bitmap no_image_available {
            get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("no_image_available"); }
        }
        
        internal static global::System.Drawing.Bitmap nothing {
            get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("nothing"); }
        }
        
        internal static global::System.Drawing.Bitmap zoom {
            get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("zoom"); }
        }
        
        internal static global::System.Drawing.Bitmap noZoom {
            get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("noZoom"); }
        }
    }
}
