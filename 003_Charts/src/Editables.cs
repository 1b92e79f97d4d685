/*
 * Settings that pair a label with a value, each handing out an EditItem that shows the value in a
 * Windows Forms control and an XMLItem that turns it into text and back. An editor copies the
 * current value into its control when it is built. ApplyChanges later writes the control's state
 * back and returns true only when the setting changed. Line combo boxes draw a sample line in
 * place of item text.
 */
using System;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace Charts
{
	/// <summary>Labelled whole-number setting, kept within Minimum..Maximum by its editor.</summary>
	public class EditableInteger : Editable
	{
		string label; int pvalue, min = 1, max = 1000;
		/// <summary>
		/// The range starts at 1..1000 and is widened to take in the starting value, so new
		/// EditableInteger("x", 0) gets Minimum 0 and a start of 5000 gets Maximum 5000.
		/// </summary>
		public EditableInteger(string label, int val) { this.label = label; pvalue = val; if (val < min) min = val; if (val > max) max = val; }
		public string Label { get { return label; } set { label = value; } }
		public int IntegerValue { get { return pvalue; } set { pvalue = value; } }
		public int Minimum { get { return min; } set { min = value; } }
		public int Maximum { get { return max; } set { max = value; } }
		/// <summary>
		/// Each read builds a new editor and control from the current value.
		/// </summary>
		public EditItem EditItem { get { return new EditInteger(this); } }
		public XMLItem XMLItem(string tag) { return new XMLIntegerItem(tag, this); }
	}

	public class EditableBoolean : Editable
	{
		string label; bool pvalue;
		public EditableBoolean(string label, bool val) { this.label = label; pvalue = val; }
		public string Label { get { return label; } set { label = value; } }
		public bool BooleanValue { get { return pvalue; } set { pvalue = value; } }
		public EditItem EditItem { get { return new EditBoolean(this); } }
		public XMLItem XMLItem(string tag) { return new XMLBooleanItem(tag, this); }
	}

	/// <summary>Points (false) or percent (true).</summary>
	public class EditablePointPercent : Editable
	{
		string label; bool pvalue;
		public EditablePointPercent(string label, bool val) { this.label = label; pvalue = val; }
		public string Label { get { return label; } set { label = value; } }
		public bool PointPercent { get { return pvalue; } set { pvalue = value; } }
		public EditItem EditItem { get { return new EditPointsPercent(this); } }
		public XMLItem XMLItem(string tag) { return new XMLPointPercentItem(tag, this); }
	}

	/// <summary>Index into a list of plot style names.</summary>
	public class EditablePlotStyle : Editable
	{
		string label; int pvalue; string[] styles;
		public EditablePlotStyle(string label, int val, string[] styles) { this.label = label; pvalue = val; this.styles = styles; }
		public string Label { get { return label; } set { label = value; } }
		public int PriceStyle { get { return pvalue; } set { pvalue = value; } }
		public string[] Styles { get { return styles; } }
		public EditItem EditItem { get { return new EditPlotStyle(this); } }
		public XMLItem XMLItem(string tag) { return new XMLPlotStyleItem(tag, this); }
	}

	public class EditBoolean : EditItem
	{
		EditableBoolean eb; CheckBox box;
		/// <summary>
		/// control is the base field holding the CheckBox passed to the base constructor, so the
		/// cast always succeeds.
		/// </summary>
		public EditBoolean(EditableBoolean eb) : base(eb.Label, new CheckBox()) { this.eb = eb; box = (CheckBox)control; box.Checked = eb.BooleanValue; }
		/// <summary>
		/// Returning false when nothing differs lets the caller skip work for untouched settings.
		/// </summary>
		public override bool ApplyChanges() { if (eb.BooleanValue == box.Checked) return false; eb.BooleanValue = box.Checked; return true; }
	}

	public class EditPlotStyle : EditItem
	{
		EditablePlotStyle ep; ComboBox cmb;
		public EditPlotStyle(EditablePlotStyle ep) : base(ep.Label, new ComboBox())
		{
			this.ep = ep; cmb = (ComboBox)control; cmb.Width = 90;
			cmb.DropDownStyle = ComboBoxStyle.DropDownList;
			// PriceStyle must be a valid index into Styles, since setting SelectedIndex outside
			// the item range throws ArgumentOutOfRangeException.
			cmb.Items.AddRange(ep.Styles); cmb.SelectedIndex = ep.PriceStyle;
		}
		public override bool ApplyChanges() { if (ep.PriceStyle == cmb.SelectedIndex) return false; ep.PriceStyle = cmb.SelectedIndex; return true; }
	}

	public class EditDecimal : EditItem
	{
		EditableDecimal ed; DecimalInput input;
		public EditDecimal(EditableDecimal ed) : base(ed.Label, new DecimalInput())
		{
			this.ed = ed; input = (DecimalInput)control; input.Width = 90;
			// Invariant culture here matches the parse in ApplyChanges, so 1.5 shows as "1.5"
			// under any locale.
			input.Text = ed.DecimalValue.ToString(CultureInfo.InvariantCulture);
		}
		public override bool ApplyChanges()
		{
			decimal v;
			// Text that does not parse is ignored and reported as no change, leaving the setting
			// as it was.
			if (!decimal.TryParse(input.Text, NumberStyles.Number, CultureInfo.InvariantCulture, out v) || v == ed.DecimalValue) return false;
			ed.DecimalValue = v;
			return true;
		}
	}

	/// <summary>A colour swatch button; a click opens the colours popup.</summary>
	public class EditColor : EditItem
	{
		EditableColor ec; Button b;
		public EditColor(EditableColor ec) : base(ec.Label, new Button())
		{
			this.ec = ec; b = (Button)control; b.Width = 90; b.BackColor = ec.ColorValue; b.FlatStyle = FlatStyle.Flat;
			b.Click += new EventHandler(clicked);
		}
		void clicked(object sender, EventArgs e)
		{
			// The chosen colour stays on the button only; the setting changes when ApplyChanges
			// runs, and a cancelled popup keeps the previous swatch.
			ChartColors cc = new ChartColors();
			cc.Color = b.BackColor;
			cc.Location = b.PointToScreen(new Point(0, b.Height));
			cc.ShowDialog(b.FindForm());
			if (!cc.Cancelled) b.BackColor = cc.Color;
		}
		/// <summary>
		/// Comparing ARGB values makes a named colour and the same colour built from numbers count
		/// as equal, which Color equality would not.
		/// </summary>
		public override bool ApplyChanges() { if (ec.ColorValue.ToArgb() == b.BackColor.ToArgb()) return false; ec.ColorValue = b.BackColor; return true; }
	}

	/// <summary>Shows a symbol; the button asks the current symbol for another (ChartSymbol.GetSymbol).</summary>
	public class EditSymbol : EditItem
	{
		ChartSymbol current, chosen; Button b;
		public EditSymbol(ChartSymbol sym) : base("Symbol", new Button())
		{
			current = sym; b = (Button)control; b.Width = 90; b.Text = "Select...";
			b.Click += new EventHandler(clicked);
		}
		void clicked(object sender, EventArgs e)
		{
			ChartSymbol s = current.GetSymbol(b.FindForm());
			// A null result keeps any earlier choice and the button text.
			if (s == null) return;
			chosen = s;
			b.Text = s.GetNameForSavedFile();
		}
		public ChartSymbol Symbol { get { return chosen; } set { chosen = value; } }
		/// <summary>
		/// Only a picked symbol counts as a change; chosen stays null until then.
		/// </summary>
		public override bool ApplyChanges() { return chosen != null; }
	}

	public class XMLIntegerItem : XMLItem
	{
		EditableInteger value;
		public XMLIntegerItem(string tag, EditableInteger value) : base(tag) { this.value = value; }
		public override string GetText() { return value.IntegerValue.ToString(); }
		/// <summary>
		/// int.Parse throws on text that is not a whole number.
		/// </summary>
		public override void SetText(string v) { value.IntegerValue = int.Parse(v); }
	}
	public class XMLDecimalItem : XMLItem
	{
		EditableDecimal value;
		public XMLDecimalItem(string tag, EditableDecimal value) : base(tag) { this.value = value; }
		/// <summary>
		/// Invariant culture on both sides keeps saved text readable whatever the locale.
		/// </summary>
		public override string GetText() { return value.DecimalValue.ToString(CultureInfo.InvariantCulture); }
		public override void SetText(string v) { value.DecimalValue = decimal.Parse(v, CultureInfo.InvariantCulture); }
	}
	public class XMLPriceFieldItem : XMLItem
	{
		EditablePriceField value;
		public XMLPriceFieldItem(string tag, EditablePriceField value) : base(tag) { this.value = value; }
		public override string GetText() { return value.PriceField.ToString(); }
		public override void SetText(string v) { value.PriceField = int.Parse(v); }
	}
	public class XMLLineStyleItem : XMLItem
	{
		EditableLineStyle value;
		public XMLLineStyleItem(string tag, EditableLineStyle value) : base(tag) { this.value = value; }
		public override string GetText() { return value.Style.ToString(); }
		public override void SetText(string v) { value.Style = int.Parse(v); }
	}
	public class XMLPlotStyleItem : XMLItem
	{
		EditablePlotStyle value;
		public XMLPlotStyleItem(string tag, EditablePlotStyle value) : base(tag) { this.value = value; }
		public override string GetText() { return value.PriceStyle.ToString(); }
		public override void SetText(string v) { value.PriceStyle = int.Parse(v); }
	}

	/// <summary>Owner-drawn combo whose items are sample lines; subclasses set the pen per item.</summary>
	public class LineComboBox : ComboBox
	{
		public LineComboBox()
		{
			DrawMode = DrawMode.OwnerDrawFixed;
			DropDownStyle = ComboBoxStyle.DropDownList;
		}
		protected virtual void SetPen(Pen pen, int index) { }
		protected override void OnDrawItem(DrawItemEventArgs e)
		{
			// The background is drawn first so selection highlighting shows; index -1 is the
			// closed box with nothing selected and gets no line.
			e.DrawBackground();
			if (e.Index < 0) return;
			Pen pen = new Pen(e.ForeColor);
			SetPen(pen, e.Index);
			int y = e.Bounds.Y + e.Bounds.Height / 2;
			// The line is centred vertically and inset 4 pixels from each side.
			e.Graphics.DrawLine(pen, e.Bounds.X + 4, y, e.Bounds.Right - 4, y);
			pen.Dispose();
		}
	}
	/// <summary>Line weights 1 to 5 pixels; the index is the weight less one.</summary>
	public class LineWeightComboBox : LineComboBox
	{
		/// <summary>
		/// The five items are empty strings because OnDrawItem ignores text; index 0 selects a
		/// 1-pixel line.
		/// </summary>
		public LineWeightComboBox() { for (int i = 0; i < 5; i++) Items.Add(""); SelectedIndex = 0; }
		protected override void SetPen(Pen pen, int index) { pen.Width = index + 1; }
	}
}
