namespace Uninstaller.Properties
{
    /// <summary>The uninstaller's resources: ProgramID, the key of the install under Windows' Uninstall registry key.</summary>
    internal class Resources
    {
        private static global::System.Resources.ResourceManager resourceMan;

        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (resourceMan == null)
                {
                    resourceMan = new global::System.Resources.ResourceManager("Uninstaller.Properties.Resources", typeof(Resources).Assembly);
                }
                return resourceMan;
            }
        }

        internal static string ProgramID => ResourceManager.GetString("ProgramID");
    }
}
