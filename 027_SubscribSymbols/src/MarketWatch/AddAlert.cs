using System;
using System.Drawing;
using System.Windows.Forms;
using SubscribSymbols.gclass;

namespace SubscribSymbols.MarketWatch
{
    /// <summary>
    /// Dialog that sets or removes the price alert of one watch record: the field (10 last
    /// traded, 7 best buy, 9 best sell price), the test (E, G, L), the value and an optional time,
    /// as CiRecord.GetAlert and the record's update read them.
    /// </summary>
    public class AddAlert : Form
    {
        private static readonly int[] Fids = { 10, 7, 9 };
        private static readonly string[] Tests = { "E", "G", "L" };
        private CiRecord m_Record;
        private ComboBox cmbField = new ComboBox();
        private ComboBox cmbTest = new ComboBox();
        private TextBox txtValue = new TextBox();
        private TextBox txtTime = new TextBox();
        private Button btnSet = new Button();
        private Button btnRemove = new Button();
        private Button btnCancel = new Button();
        /// <summary>
        /// Hands the record to the host's alert check each time its alert is set or removed (016's
        /// alert table sets it when first used, and registers or drops the record's alert).
        /// </summary>
        public static Action<CiRecord> AlertChanged;

        public AddAlert(CiRecord a_Record)
        {
            m_Record = a_Record;
            this.Text = "Alert " + a_Record.p_strName;
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.ClientSize = new Size(400, 80);
            cmbField.SetBounds(10, 10, 130, 21);
            cmbTest.SetBounds(145, 10, 110, 21);
            txtValue.SetBounds(260, 10, 60, 21);
            txtTime.SetBounds(325, 10, 65, 21);
            btnSet.SetBounds(150, 45, 75, 25);
            btnRemove.SetBounds(230, 45, 75, 25);
            btnCancel.SetBounds(315, 45, 75, 25);
            cmbField.DropDownStyle = cmbTest.DropDownStyle = ComboBoxStyle.DropDownList;
            cmbField.Items.AddRange(new object[] { "Last Traded  Price", "Best Buy Price", "Best Sell Price" });
            cmbTest.Items.AddRange(new object[] { "is Equal To", "is Greater Than", "is Less Than" });
            btnSet.Text = "Set";
            btnRemove.Text = "Remove";
            btnCancel.Text = "Cancel";
            this.Controls.AddRange(new Control[] { cmbField, cmbTest, txtValue, txtTime, btnSet, btnRemove, btnCancel });
            cmbField.SelectedIndex = Math.Max(0, Array.IndexOf(Fids, a_Record.p_AlertField));
            cmbTest.SelectedIndex = Math.Max(0, Array.IndexOf(Tests, a_Record.p_Alert));
            if (a_Record.p_SetAlert)
            {
                txtValue.Text = a_Record.p_AlertValue.ToString();
                txtTime.Text = a_Record.p_AlertTime;
            }
            btnSet.Click += new EventHandler(btnSet_Click);
            btnRemove.Click += new EventHandler(btnRemove_Click);
            btnCancel.Click += delegate { this.Close(); };
        }

        private void btnSet_Click(object sender, EventArgs e)
        {
            double value;
            if (!double.TryParse(txtValue.Text.Trim(), out value))
            {
                txtValue.Focus();
                return;
            }
            m_Record.p_AlertField = Fids[cmbField.SelectedIndex];
            m_Record.p_Alert = Tests[cmbTest.SelectedIndex];
            m_Record.p_AlertValue = value;
            m_Record.p_AlertTime = txtTime.Text.Trim();
            m_Record.p_ShowAlert = false;
            m_Record.p_StopAlert = false;
            m_Record.p_SetAlert = true;
            if (AlertChanged != null) AlertChanged(m_Record);
            this.Close();
        }

        private void btnRemove_Click(object sender, EventArgs e)
        {
            m_Record.p_SetAlert = false;
            m_Record.p_ShowAlert = false;
            m_Record.p_StopAlert = false;
            if (AlertChanged != null) AlertChanged(m_Record);
            this.Close();
        }
    }
}
