/*
 * Provides fixed color lists: eight named themes of sixteen colors each, looked up by name, and a
 * forty-color list for plots. The static constructor builds every array from packed RGB integers
 * through mkColor before any static member is first used, so callers always see filled arrays.
 * ThemeColors and PlotColors return the stored arrays themselves, so a caller that writes into one
 * changes it for every later caller.
 */
using System.Drawing;

namespace Charts {
    public class Palettes {
        static Color[] bright;
        static Color[] brightPastel;
        static Color[] earthTones;
        static Color[] excel;
        static Color[] gray;
        static Color[] pastel;
        static Color[] semiTransparent;
        static Color[] basic;
        static Color[] plots;
        /// <summary>
        /// Names ThemeColors recognizes, set last in the static constructor. It is a public
        /// writable field, so changing it does not change what ThemeColors matches.
        /// </summary>
        public static string[] Themes;

        /// <summary>
        /// Splits a packed integer into bytes: 0x123456 gives red 0x12, green 0x34, blue 0x56. Bits
        /// above the low 24 are masked off, and the three-argument Color.FromArgb sets alpha to
        /// 255, so every color built here is fully opaque.
        /// </summary>
        static Color mkColor(int cv) {
            int r = (cv>>16) & 0xff;
            int g = (cv>>8) & 0xff;
            int b = cv & 0xff;
            return Color.FromArgb(r,g,b);
        }
        /// <summary>
        /// Returns the shared 40-entry array, not a copy; it is not among the named themes.
        /// </summary>
        public static Color[] PlotColors { get { return plots; } }
        /// <summary>
        /// Matching is exact and case sensitive; an unknown, differently cased or null name returns
        /// a new empty array rather than null, so callers must handle zero length.
        /// </summary>
        public static Color[] ThemeColors(string name) {
            switch (name) {
            case "Basic": return basic;
            case "Bright": return bright;
            case "Bright Pastel": return brightPastel;
            case "Earth Tones": return earthTones;
            case "Excel": return excel;
            case "Gray": return gray;
            case "Pastel": return pastel;
            case "Semi Transparent": return semiTransparent;
            default: return new Color[0] { };
            }
        }
        static Palettes() {
            // Returned for "Bright"; like every theme it has exactly sixteen entries, valid
            // indexes 0 to 15.
            bright = new Color[] {
                mkColor(0x008000),
                mkColor(0x0000FF),
                mkColor(0x800080),
                mkColor(0x00FF00),
                mkColor(0xFF00FF),
                mkColor(0x008080),
                mkColor(0xFFFF00),
                mkColor(0x808080),
                mkColor(0x00FFFF),
                mkColor(0x000080),
                mkColor(0x800000),
                mkColor(0xFF0000),
                mkColor(0x808000),
                mkColor(0xC0C0C0),
                mkColor(0xFF6347),
                mkColor(0xFFE4B5)
            };
            // Returned for "Bright Pastel"; the name must contain the single space exactly as
            // written.
            brightPastel = new Color[] {
                mkColor(0x418CF0),
                mkColor(0xFCB441),
                mkColor(0xE0400A),
                mkColor(0x056492),
                mkColor(0xBFBFBF),
                mkColor(0x1A3B69),
                mkColor(0xFFE382),
                mkColor(0x129CDD),
                mkColor(0xCA6B4B),
                mkColor(0x0058DA),
                mkColor(0xF3D288),
                mkColor(0x506381),
                mkColor(0xF1B9A8),
                mkColor(0xE0830A),
                mkColor(0x7893BE),
                mkColor(0x000000)
            };
            // Returned for "Earth Tones"; an index of 16 or more throws IndexOutOfRangeException.
            earthTones = new Color[] {
                mkColor(0xFF8000),
                mkColor(0xB8860B),
                mkColor(0xC04000),
                mkColor(0x6B8E23),
                mkColor(0xCD853F),
                mkColor(0xC0C000),
                mkColor(0x228B22),
                mkColor(0xD2691E),
                mkColor(0x808000),
                mkColor(0x20B2AA),
                mkColor(0xF4A460),
                mkColor(0x00C000),
                mkColor(0x8FBC8B),
                mkColor(0xB22222),
                mkColor(0x8B4513),
                mkColor(0xC00000)
            };
            // Returned for "Excel"; each literal passes through mkColor like the others.
            excel = new Color[] {
                mkColor(0x9999FF),
                mkColor(0x993366),
                mkColor(0xFFFFCC),
                mkColor(0xCCFFFF),
                mkColor(0x660066),
                mkColor(0xFF8080),
                mkColor(0x0066CC),
                mkColor(0xCCCCFF),
                mkColor(0x000080),
                mkColor(0xFF00FF),
                mkColor(0xFFFF00),
                mkColor(0x00FFFF),
                mkColor(0x800080),
                mkColor(0x800000),
                mkColor(0x008080),
                mkColor(0x0000FF)
            };
            // Returned for "Gray"; sixteen entries.
            gray = new Color[] {
                mkColor(0xc8c8c8),
                mkColor(0xbdbdbd),
                mkColor(0xb2b2b2),
                mkColor(0xa7a7a7),
                mkColor(0x9c9c9c),
                mkColor(0x919191),
                mkColor(0x868686),
                mkColor(0x7b7b7b),
                mkColor(0x707070),
                mkColor(0x656565),
                mkColor(0x5a5a5a),
                mkColor(0x4f4f4f),
                mkColor(0x444444),
                mkColor(0x393939),
                mkColor(0x2e2e2e),
                mkColor(0x232323)
            };
            // Returned for "Pastel"; sixteen entries.
            pastel = new Color[] {
                mkColor(0x87ceeb),
                mkColor(0x32cd32),
                mkColor(0xba55d3),
                mkColor(0xf08080),
                mkColor(0x4682b4),
                mkColor(0x9acd32),
                mkColor(0x40e0d0),
                mkColor(0xff69b4),
                mkColor(0xf0e68c),
                mkColor(0xd2b48c),
                mkColor(0x8fbc8b),
                mkColor(0x6495ed),
                mkColor(0xdda0dd),
                mkColor(0x5f9ea0),
                mkColor(0xffdab9),
                mkColor(0xffa07a)
            };
            // Returned for "Semi Transparent"; mkColor gives these full alpha, so they draw opaque
            // unless a caller changes the alpha.
            semiTransparent = new Color[] {
                mkColor(0xff6969),
                mkColor(0x69ff69),
                mkColor(0x6969ff),
                mkColor(0xffff69),
                mkColor(0x69ffff),
                mkColor(0xff69ff),
                mkColor(0xcdb075),
                mkColor(0xffafaf),
                mkColor(0xafffaf),
                mkColor(0xafafff),
                mkColor(0xffffaf),
                mkColor(0xafffff),
                mkColor(0xffafff),
                mkColor(0xe4d5b5),
                mkColor(0xa4b086),
                mkColor(0x819ec1)

            };
            // Returned for "Basic", the first name in Themes.
            basic = new Color[] {
                mkColor(0x7394CB),
                mkColor(0xE1974D),
                mkColor(0x84BB5C),
                mkColor(0xD35E60),
                mkColor(0x818787),
                mkColor(0x9066A7),
                mkColor(0xAD6A58),
                mkColor(0xCCC374),
                mkColor(0x3869B1),
                mkColor(0xDA7E30),
                mkColor(0x3F9852),
                mkColor(0xCC2428),
                mkColor(0x535055),
                mkColor(0x6B4C9A),
                mkColor(0x922427),
                mkColor(0x958C3D)
            };
            // Forty entries, reached only through PlotColors; valid indexes are 0 to 39.
            plots = new Color[] {
                mkColor(0x1D8BD1),
                mkColor(0xF1683C),
                mkColor(0x2AD62A),
                mkColor(0xDBDC25),
                mkColor(0x8FBC8B),
                mkColor(0xD2B48C),
                mkColor(0xFAF0E6),
                mkColor(0x20B2AA),
                mkColor(0xB0C4DE),
                mkColor(0xDDA0DD),
                mkColor(0x9C9AFF),
                mkColor(0x9C3063),
                mkColor(0xFFFFCE),
                mkColor(0xCEFFFF),
                mkColor(0x630063),
                mkColor(0xFF8284),
                mkColor(0x0065CE),
                mkColor(0xCECFFF),
                mkColor(0x000084),
                mkColor(0xFF00FF),
                mkColor(0xFFFF00),
                mkColor(0x00FFFF),
                mkColor(0x840084),
                mkColor(0x840000),
                mkColor(0x008284),
                mkColor(0x0000FF),
                mkColor(0x00CFFF),
                mkColor(0xCEFFFF),
                mkColor(0xCEFFCE),
                mkColor(0xFFFF9C),
                mkColor(0x9CCFFF),
                mkColor(0xFF9ACE),
                mkColor(0xCE9AFF),
                mkColor(0xFFCF9C),
                mkColor(0x3165FF),
                mkColor(0x31CFCE),
                mkColor(0x9CCF00),
                mkColor(0xFFCF00),
                mkColor(0xFF9A00),
                mkColor(0xFF6500)
            };
            // Same order as the cases in ThemeColors; each name maps to a sixteen-color array.
            Themes = new string[] { "Basic", "Bright", "Bright Pastel", "Earth Tones", "Excel", "Gray", "Pastel", "Semi Transparent" };
        }
    }
}
