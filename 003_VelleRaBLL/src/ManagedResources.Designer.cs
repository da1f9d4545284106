namespace VelleRa.BLL
{
    /// <summary>
    /// Strongly-typed access to the BLL's own resources (ManagedResources.resx).
    /// </summary>
    internal static class ManagedResources
    {
        private static global::System.Resources.ResourceManager _resourceManager;

        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (_resourceManager == null)
                    _resourceManager = new global::System.Resources.ResourceManager("VelleRa.BLL.ManagedResources", typeof(ManagedResources).Assembly);
                return _resourceManager;
            }
        }

        /// <summary>
        /// The database password, as Cypher.Encrypt text.
        /// </summary>
        internal static string DBHelper_DBPassword
        {
            get { return ResourceManager.GetString("DBHelper_DBPassword"); }
        }
    }
}
