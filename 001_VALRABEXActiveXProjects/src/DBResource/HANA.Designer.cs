namespace VALRABEX.ActiveXProjects.DBResource {
    
    
    /// <summary>
    ///   The HANA query set (HANA.resx). ResourceDB reads it by id through a ResourceManager, so
    ///   only the class and its ResourceManager are needed here.
    /// </summary>
    internal class HANA {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        internal HANA() {
        }
        
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    resourceMan = new global::System.Resources.ResourceManager("VALRABEX.ActiveXProjects.DBResource.HANA", typeof(HANA).Assembly);
                }
                return resourceMan;
            }
        }
    }
}
