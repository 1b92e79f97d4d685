/*
 * Holds one bar's time, expiry, open, high, low, close, volume and OI fields.
 */
namespace Charts
{
public class PriceData
{
	public int Time;
	public int Expiry;
	public float Open, High, Low, Close, Volume, OI;
	
    public PriceData()
    {
    }
}
}
