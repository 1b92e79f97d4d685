/*
 * Text box that accepts only unsigned decimal numbers, or numbers with a leading sign when Signed
 * is set. Keys are filtered first, and any text change that fails the pattern is reverted to the
 * last accepted text.
 */
using System;
using System.Windows.Forms;
using System.Text.RegularExpressions;

namespace Charts {
	public class DecimalInput : TextBox{
		private string saved = "";
		Regex r = new Regex(@"\d+(\.(\d+)?)?");
		public DecimalInput() {
			TextAlign = HorizontalAlignment.Right;
		}
		bool signed = false;
		public 
		bool Signed {
			get { return signed; }
			set { signed = value; }
		}
		protected override 
		void OnKeyPress(KeyPressEventArgs e) {
			char c = e.KeyChar;
			e.Handled = !allow(c);
			base.OnKeyPress(e);
		}
		protected override 
		void OnTextChanged(EventArgs e) {
			base.OnTextChanged(e);
			string s = this.Text;
			if(s.Length < 1)
				return;
			if(signed){
				if(s[0] == '+' || s[0] == '-')
					s = s.Substring(1);
			}
			if(s.Length < 1)
				return;
			Match m = r.Match(s);
			// The whole text must match: 12 and 12. pass, but .5 and 1.2.3 do not. Empty or
			// sign-only text is left as typed.
			if(m.Success && m.Index == 0 && m.Length == s.Length){
				saved = this.Text;
			} else
				this.Text = saved;
		}
		bool allow(char c){
			switch(c){
			case '\x0003' :
			case '\x0008' :
			case '\x0016' :
			case '\x0018' :
			case '0' :
			case '1' :
			case '2' :
			case '3' :
			case '4' :
			case '5' :
			case '6' :
			case '7' :
			case '8' :
			case '9' :
				return true;
			// A point is refused as the first character or when the text already has one.
			case '.' :
				return Text.Length > 0 && Text.IndexOf('.') < 0;
			// Signs pass here, but OnTextChanged reverts them unless Signed is set and the sign is
			// leading.
			case '-' :
			case '+' :
				return true;
			}
			return false;
		}
	}
}
