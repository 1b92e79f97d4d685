namespace SubscribSymbols.Properties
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
                    resourceMan = new global::System.Resources.ResourceManager("SubscribSymbols.Properties.Resources", typeof(Resources).Assembly);
                return resourceMan;
            }
        }

        internal static global::System.Globalization.CultureInfo Culture { get; set; }

        private static global::System.Drawing.Bitmap GetBitmap(string name)
        {
            return (global::System.Drawing.Bitmap)ResourceManager.GetObject(name, Culture);
        }

        internal static global::System.Drawing.Bitmap Down_ClassicRed { get { return GetBitmap("Down_ClassicRed"); } }
        internal static global::System.Drawing.Bitmap Down_red { get { return GetBitmap("Down_red"); } }
        internal static global::System.Drawing.Bitmap NDelivery { get { return GetBitmap("NDelivery"); } }
        internal static global::System.Drawing.Bitmap Showalert { get { return GetBitmap("Showalert"); } }
        internal static global::System.Drawing.Bitmap Up_ClassicBlue { get { return GetBitmap("Up_ClassicBlue"); } }
        internal static global::System.Drawing.Bitmap Up_blue { get { return GetBitmap("Up_blue"); } }
        internal static global::System.Drawing.Bitmap add_instruments { get { return GetBitmap("add_instruments"); } }
        internal static global::System.Drawing.Bitmap add_new { get { return GetBitmap("add_new"); } }
        internal static global::System.Drawing.Bitmap afteralert { get { return GetBitmap("afteralert"); } }
        internal static global::System.Drawing.Bitmap alert_rd_buy { get { return GetBitmap("alert_rd_buy"); } }
        internal static global::System.Drawing.Bitmap alert_rd_hold { get { return GetBitmap("alert_rd_hold"); } }
        internal static global::System.Drawing.Bitmap alert_rd_sell { get { return GetBitmap("alert_rd_sell"); } }
        internal static global::System.Drawing.Bitmap alertshow_rdbuy { get { return GetBitmap("alertshow_rdbuy"); } }
        internal static global::System.Drawing.Bitmap alertshow_rdhold { get { return GetBitmap("alertshow_rdhold"); } }
        internal static global::System.Drawing.Bitmap alertshow_rdsell { get { return GetBitmap("alertshow_rdsell"); } }
        internal static global::System.Drawing.Bitmap arrow1 { get { return GetBitmap("arrow1"); } }
        internal static global::System.Drawing.Bitmap del_1 { get { return GetBitmap("del_1"); } }
        internal static global::System.Drawing.Bitmap downarrow1 { get { return GetBitmap("downarrow1"); } }
        internal static global::System.Drawing.Bitmap font_settings { get { return GetBitmap("font_settings"); } }
        internal static global::System.Drawing.Bitmap frmBackGroundImg { get { return GetBitmap("frmBackGroundImg"); } }
        internal static global::System.Drawing.Bitmap intrada { get { return GetBitmap("intrada"); } }
        internal static global::System.Drawing.Bitmap mbp { get { return GetBitmap("mbp"); } }
        internal static global::System.Drawing.Bitmap normalarrow { get { return GetBitmap("normalarrow"); } }
        internal static global::System.Drawing.Bitmap rd_buy { get { return GetBitmap("rd_buy"); } }
        internal static global::System.Drawing.Bitmap rd_hold { get { return GetBitmap("rd_hold"); } }
        internal static global::System.Drawing.Bitmap rd_sell { get { return GetBitmap("rd_sell"); } }
        internal static global::System.Drawing.Bitmap save { get { return GetBitmap("save"); } }
        internal static global::System.Drawing.Bitmap sound { get { return GetBitmap("sound"); } }
        internal static global::System.Drawing.Bitmap sound_nd { get { return GetBitmap("sound_nd"); } }
        internal static global::System.Drawing.Bitmap uparrow { get { return GetBitmap("uparrow"); } }
    }
}
