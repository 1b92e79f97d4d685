namespace OneTouch.Properties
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
                    resourceMan = new global::System.Resources.ResourceManager("OneTouch.Properties.Resources", typeof(Resources).Assembly);
                return resourceMan;
            }
        }

        internal static global::System.Drawing.Bitmap sound
        {
            get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("sound"); }
        }

        internal static global::System.Drawing.Bitmap sound_mute
        {
            get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("sound_mute"); }
        }
    }
}
