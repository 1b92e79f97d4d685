/*
 * Pairs one caption with the color it is shown in within a legend.
 */
using System.Drawing;

namespace Charts {
    public struct ChartLegendSpan {
        public string Caption;
        public Color Color;
    }
}
