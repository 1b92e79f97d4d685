/*
 * Tells whether an integer matches one of the PriceConditionValue enum values. The constructor is
 * private, so only validType is usable from outside.
 */
using System;

namespace OMSMessagingAPI.Messages.FieldType
{
	/// <summary>
	/// Summary description for PriceCondition.
	/// </summary>
	public class PriceCondition
	{
		private int priceCondition;
		private PriceCondition(int priceCondition)
		{
			this.priceCondition = priceCondition;		
		}
		public int value()
		{
			return priceCondition;
		}

		public static bool validType(int priceCondition)
		{
			bool flag = false;
			// This is a linear scan over the enum values that stops at the first match. Any
			// integer not defined in the enum, such as a negative number with no matching member,
			// returns false.
			foreach (PriceConditionValue s in Enum.GetValues(typeof(PriceConditionValue)))
			{
				if((int)s == priceCondition)
				{
					flag = true;
					break;
				}
			}
			return flag;
		}
	}
}
