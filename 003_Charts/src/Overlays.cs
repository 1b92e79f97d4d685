/*
 * Builds the overlay menu and a zoom-in menu item. Each read of DropDown creates a fresh menu from
 * the items array of caption and tag pairs, and clicking an entry passes its tag to
 * chart.AddOverlay. ZoomInMenuItem calls ZoomIn on its ChartView when clicked. On every
 * ZoomChanged event from that view, it sets Enabled from ZoomInEnabled.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Charts
{
   public class Overlays
   {
      private Chart chart;

      /// <summary>
      /// Each even index holds a menu caption and the next odd index holds the name handed to
      /// AddOverlay, so entries must stay in pairs; for example, Median Price maps to MedianPrice.
      /// </summary>
      private static string[] items = { "Bollinger Bands", "BollingerBands", 
                                        "DEMA", "DEMA",
                                        "Envelope", "Envelope",
                                        "Ichimoku Kinko Hyo", "IchimokuKinkoHyo",
                                        "Median Price", "MedianPrice",
                                        "Moving Average", "MovingAverage",
                                        "Parabolic SAR", "ParabolicSAR",
                                        "Price Channel", "PriceChannel",
                                        "Projection Bands", "ProjectionBands",
                                        "Standard Error Bands", "StandardErrorBands",
                                        "TEMA", "TEMA",
                                        "Time Series ForeCast", "TimeSeriesForecast",
                                        "Typical Price", "TypicalPrice",
                                        "Weighted Close", "WeightedClose",
                                        "Wilder's Smoothing", "WildersSmoothing"
                                      };
      public Overlays(Chart chart)
      {
         this.chart = chart;
      }

      public ToolStripDropDownMenu DropDown
      {
         get
         {
            ToolStripDropDownMenu m = new ToolStripDropDownMenu();
            m.MaximumSize = new Size(200, 300);
            // j steps by two across the pairs, so the array length must be even for items[j + 1]
            // to exist.
            for (int i = items.Length, j = 0; j < i; j += 2)
            {
               ToolStripMenuItem t = new ToolStripMenuItem();
               t.Text = items[j]; t.Tag = items[j + 1];
               t.Click += new EventHandler(itemClicked);
               m.Items.Add(t);
            }
            return m;
         }
      }

      private void itemClicked(object sender, EventArgs e)
      {
         ToolStripMenuItem item = sender as ToolStripMenuItem;
         // Senders other than menu items are ignored.
         if (item == null) return;
         chart.AddOverlay(item.Tag.ToString());
      }
   }

   public class ZoomInMenuItem : ToolStripMenuItem
   {
      private ChartView cv;

      public ZoomInMenuItem(ChartView cv)
      {
         this.Text = "Zoom In";
         this.Image = Images.Get("zi.png");
         this.ToolTipText = "Zoom In";
         
         this.cv = cv;
         // Enabled is refreshed only when the view raises ZoomChanged, not here.
         cv.ZoomChanged += new EventHandler(cv_ZoomChanged);
         this.Click += new EventHandler(ZoomInButton_Click);
      }

      private void ZoomInButton_Click(object sender, System.EventArgs e)
      {
         cv.ZoomIn();
      }

      private void cv_ZoomChanged(object sender, System.EventArgs e)
      {
         this.Enabled = cv.ZoomInEnabled();
      }
   }
}
