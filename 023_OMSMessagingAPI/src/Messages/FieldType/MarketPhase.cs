/*
 * Wraps an int market-phase code and checks ints against the MarketPhaseValue enum; the private
 * constructor means only this class can create instances.
 */
using System;

namespace OMSMessagingAPI.Messages.FieldType
{
    public class MarketPhase
    {

        private int marketPhase;

        private MarketPhase(int marketPhase)
        {
            this.marketPhase = marketPhase;
        }

        public int value()
        {
            return this.marketPhase;
        }

        /// <summary>
        /// Compares the argument with the int value of each MarketPhaseValue member, stopping at
        /// the first match; if none matches, status keeps its starting false.
        /// </summary>
        public static bool validType(int marketPhase)
        {
             bool status = false;
             foreach (MarketPhaseValue mktPhaseVal in Enum.GetValues(typeof(MarketPhaseValue)))
             {
                 if ((int)mktPhaseVal == marketPhase)
                 {
                     status = true;
                     break;
                 }
             }
            return status;
        }
    }
}
