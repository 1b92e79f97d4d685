namespace OMSMessagingAPI.Messages.FieldType
{
	/// <summary>
	/// Months of a periodic order, one value per frequency (FrequncyValue) that spans months.
	/// Values start at 1, so 0 matches no combination.
	/// </summary>
	public enum MonthCombinationValue
	{
		MONTHLY = 1, QUARTERLY = 2, SEMI_ANUALLY = 3, ANUALLY = 4
	}
}
