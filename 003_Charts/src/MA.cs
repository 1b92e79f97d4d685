/*
 * Moving-average method codes and their display names; each constant is the index of its name in
 * methods. The average-method accessors cover only the first four names, and getAvgMethodName does
 * no range check, while getMethodName maps any out-of-range code to "Simple", so 9 gives "Simple".
 */
namespace Charts
{
    public class MA
    {
        public const int    SMA = 0;
        public const int    EMA = 1;
        public const int    WMA = 2;
        public const int   TSMA = 3;
        public const int    TMA = 4;
        public const int    VMA = 5;
        public const int   VAMA = 6;

        static string[] methods = new string[] {"Simple", "Exponential", "Weighted", 
                                "Time Series", "Triangular", "Variable", "Vol. Adjusted"};
        static string[] tmethods = new string[] { "Simple", "Exponential", "Weighted", "Time Series" };

        public static string[] getAvgMethods() {
            return tmethods;
        }

        public static string getAvgMethodName(int n) {
            return tmethods[n];
        }

        public static string[] getMethods() {
            return methods;
        }

        public static string getMethodName(int n) {
            if (n < 0 || n >= methods.Length)
                n = 0;
            return methods[n];
        }
    }
}
