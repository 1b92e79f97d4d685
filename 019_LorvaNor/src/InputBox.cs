using System;
using System.Drawing;
using System.Windows.Forms;

namespace LorvaNor
{
    /// <summary>
    /// The Graph window's shared prompt: a caption line, a text box prefilled by the caller, OK and
    /// Cancel. Cancel or closing the box sets closed, which stays set until the caller clears it.
    /// </summary>
    public class InputBox : Form
    {
        public TextBox textBox;
        public bool closed;
        private Label lblPrompt;
        private Button btnOk;
        private Button btnCancel;

        public InputBox()
        {
            lblPrompt = new Label { Location = new Point(12, 12), Size = new Size(300, 20) };
            textBox = new TextBox { Location = new Point(12, 36), Size = new Size(300, 20) };
            btnOk = new Button { Text = "OK", DialogResult = DialogResult.OK, Location = new Point(156, 66) };
            btnCancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new Point(237, 66) };
            Controls.AddRange(new Control[] { lblPrompt, textBox, btnOk, btnCancel });
            AcceptButton = btnOk;
            CancelButton = btnCancel;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = MinimizeBox = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(324, 100);
            Text = "Input Box";
        }

        /// <summary>Asks with the prompt and answers the text as entered.</summary>
        public string show(string prompt)
        {
            lblPrompt.Text = prompt;
            if (ShowDialog() != DialogResult.OK)
                closed = true;
            return textBox.Text;
        }

        /// <summary>Asks for a number, offering defaultValue; text that is no number answers defaultValue.</summary>
        public double showDialog(string prompt, double defaultValue)
        {
            textBox.Text = defaultValue.ToString();
            double value;
            return double.TryParse(show(prompt), out value) ? value : defaultValue;
        }
    }
}
