/*
 * Hosts a child control inside a white picture box that centres an embedded GIF image; hiding the
 * child reveals the image underneath, and every resize stretches the child to fill the box again.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace ChartControls
{
    public class AnimationControl : PictureBox
    {
        Control control;
        public AnimationControl(Control control)
        {
            this.BackColor = Color.White;
            this.SizeMode = PictureBoxSizeMode.CenterImage;
            this.Image = new Bitmap(typeof(AnimationControl), "Images.loading.gif");
            this.control = control;
            this.Controls.Add(control);
        }

        public void ShowAnimation(bool anim)
        {
            // True hides the child so the image shows through; false shows the child again,
            // covering the image.
            control.Visible = !anim;
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            control.SetBounds(0, 0, this.Width, this.Height);
        }
    }
}
