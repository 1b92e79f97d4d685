// Stand-in for AxMSComDlg.AxCommonDialog, the ActiveX common-dialog wrapper that 019's Graph window
// uses for colours (Color, ShowColor). A plain Control (AxHost/COM can't run under Mono): ShowColor
// shows the Windows Forms ColorDialog and keeps the colour picked. The other dialogs of the ActiveX
// (open, save, font, printer, help) are not called and not here.
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace AxMSComDlg
{
    public class AxCommonDialog : Control, ISupportInitialize
    {
        public AxCommonDialog()
        {
            // The common dialog has no face of its own at run time.
            Visible = false;
        }

        // Designer-saved state of the ActiveX; nothing in it is read here.
        public AxHost.State OcxState { get; set; }

        public Color Color { get; set; } = Color.Black;

        public void ShowColor()
        {
            using (var dialog = new ColorDialog())
            {
                dialog.Color = Color;
                dialog.FullOpen = true;
                if (dialog.ShowDialog(FindForm()) == DialogResult.OK)
                    Color = dialog.Color;
            }
        }

        public void BeginInit() { }
        public void EndInit() { }
    }
}
