using System.Drawing;
using System.Windows.Forms;

namespace LorvaNor
{
    /// <summary>
    /// Window of a chart opened from a file (File > Open of the Graph window): the chart loaded from
    /// the .scf file and, above it, the description read from its XML details file.
    /// </summary>
    public class SavedChart : Form
    {
        public AxSTOCKCHARTXLib.AxStockChartX m_stockchart1;
        public RichTextBox rtxtLoadedChart;

        public SavedChart()
        {
            rtxtLoadedChart = new RichTextBox { Dock = DockStyle.Top, Height = 28, ReadOnly = true };
            m_stockchart1 = new AxSTOCKCHARTXLib.AxStockChartX { Dock = DockStyle.Fill, Name = "m_stockchart1" };
            Controls.Add(m_stockchart1);
            Controls.Add(rtxtLoadedChart);
            ClientSize = new Size(800, 450);
            Text = "Saved Chart";
        }
    }
}
