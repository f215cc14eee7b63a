namespace HyperGTS.Properties
{
    /// <summary>
    /// The strings of Resources.resx.
    /// </summary>
    internal class Resources
    {
        private static global::System.Resources.ResourceManager resourceMan;

        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (resourceMan == null)
                    resourceMan = new global::System.Resources.ResourceManager("HyperGTS.Properties.Resources", typeof(Resources).Assembly);
                return resourceMan;
            }
        }

        internal static string FormHyperGts_Button1Click_START_GTS
        {
            get { return ResourceManager.GetString("FormHyperGts_Button1Click_START_GTS"); }
        }

        internal static string FormHyperGts_Button1Click_STOP_GTS
        {
            get { return ResourceManager.GetString("FormHyperGts_Button1Click_STOP_GTS"); }
        }

        internal static string FormHyperGts_LbGdsLogDoubleClick_Expanded_Log
        {
            get { return ResourceManager.GetString("FormHyperGts_LbGdsLogDoubleClick_Expanded_Log"); }
        }
    }
}
