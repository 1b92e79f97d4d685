/*
 * Holds display options for the search window. Each instance gets its own sort order and row
 * colours from the constructor: ascending, selected rows white on blue, search back colour
 * BurlyWood. The static grid colours, form back colour, icon and background image are shared by
 * every form in the process.
 */
using System.Windows.Forms;
using System.Drawing;

namespace SEARCH
{
    public class Settings 
    {public Settings()
	{
		sortOrder = System.Windows.Forms.SortOrder.Ascending;
		SELECTED_BACK_COLOUR = Color.Blue;
		SELECTED_FORE_COLOUR = Color.White;
		NORM_FORE_COLOUR = Color.Black;
		SEARCH_BACK_COLOUR = Color.BurlyWood;
	}
	internal Color NORM_FORE_COLOUR;
	internal Color SELECTED_FORE_COLOUR;
	internal Color SELECTED_BACK_COLOUR;
	internal Color SEARCH_BACK_COLOUR;
	internal Color NORM_SELECTION_COLOR;
	internal System.Windows.Forms.SortOrder sortOrder;

	/// <summary>
	/// Only this static colour has a starting value; the other static colours stay at the default
	/// Color value until assigned.
	/// </summary>
	private static Color grdNormBackColor = Color.Black;

	public static Color GridNormBackColor
	{
		get
		{
			return grdNormBackColor;
		}

		set
		{
			grdNormBackColor = value;
		}
	}
	private static Color grdBackColor;

	public static Color GridBackColor
	{
		get
		{
			return grdBackColor;
		}

		set
		{
			grdBackColor = value;
		}
	}
	private static Color grdSelectionBackColor;

	public static Color GridSelectionBackColor
	{
		get
		{
			return grdSelectionBackColor;
		}

		set
		{
			grdSelectionBackColor = value;
		}
	}
	private static Color grdSelectionForeColor;

	public static Color GridSelectionForeColor
	{
		get
		{
			return grdSelectionForeColor;
		}

		set
		{
			grdSelectionForeColor = value;
		}
	}
	private static Color grdAlternateBackColor;

	public static Color GridAlternateBackColor
	{
		get
		{
			return grdAlternateBackColor;
		}

		set
		{
			grdAlternateBackColor = value;
		}
	}
	private static Color grdAlternateSelectionBackColor;

	public static Color GridAlternateSelectionBackColor
	{
		get
		{
			return grdAlternateSelectionBackColor;
		}

		set
		{
			grdAlternateSelectionBackColor = value;
		}
	}
	/// <summary>
	/// Null until assigned, like frmIcon.
	/// </summary>
	private static Image FrmBackgroundImage = null;



	public static Color FormControlBackColor
	{
		get
		{
			return FrmControlBackColor;
		}

		set
		{
			FrmControlBackColor = value;
		}
	}
	private static Color FrmControlBackColor;

	private static Icon frmIcon = null;

	public static Icon FormIcon
	{
		get
		{
			return frmIcon;
		}

		set
		{
			frmIcon = value;
		}
	}

	public static Image FormBackgroundImage
	{
		get
		{
			return FrmBackgroundImage;
		}

		set
		{
			FrmBackgroundImage = value;
		}
	}
    }
}
