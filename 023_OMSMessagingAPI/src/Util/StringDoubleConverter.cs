/*
 * Converts a double to a string and back using current-culture formatting; stringToDouble throws
 * on null or unparsable text.
 */
using System;

namespace OMSMessagingAPI.Util
{
	public class StringDoubleConverter
	{
		public StringDoubleConverter(

		)
		{

		}

		public static String doubleToString(double value)
		{
			String strVal = value.ToString();
			return strVal;
		}

		public static Double stringToDouble(String value)
		{
			double doubleVal = double.Parse(value);
			return doubleVal;
		}
	}
}
