namespace Flip_Alert.Properties
{
    /// <summary>
    /// Typed access to the images of Properties/Resources.resx (the project's own resources).
    /// </summary>
    internal class Resources
    {
        private static global::System.Resources.ResourceManager resourceMan;

        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (resourceMan == null)
                    resourceMan = new global::System.Resources.ResourceManager("Flip_Alert.Properties.Resources", typeof(Resources).Assembly);
                return resourceMan;
            }
        }

        internal static global::System.Drawing.Bitmap Showalert
        {
            get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("Showalert"); }
        }

        internal static global::System.Drawing.Bitmap afteralert
        {
            get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("afteralert"); }
        }
    }
}
