/*
 * Holds three look-alike field types, each wrapping an int and offering a static validType.
 * validType accepts an int only when it equals the underlying value of some member of the matching
 * enum. Each constructor is private, so instances can only come from inside the class itself,
 * while outside callers use validType to check raw values.
 */
using System;

namespace OMSMessagingAPI.Messages.FieldType
{
    public class MonthCombination
    {
        private int monthCombination;
        private MonthCombination(int monthCombination)
        {
            this.monthCombination = monthCombination;
        }
        public int value()
        {
            return monthCombination;
        }

        /// <summary>
        /// Walks every enum member and stops at the first match; for example, if
        /// MonthCombinationValue had members with values 1 and 2, validType(2) would return true
        /// and validType(3) false. An enum with no members makes every value invalid.
        /// </summary>
        public static Boolean validType(int monthCombination)
        {
            Boolean isValid = false;
            foreach (MonthCombinationValue item in Enum.GetValues(typeof(MonthCombinationValue)))
            {
                if ((int)item == monthCombination)
                {
                    isValid = true;
                    break;
                }
            }
            return isValid;
        }
    }

    public class Frequncy
    {
        private int frequncy;
        private Frequncy(int frequncy)
        {
            this.frequncy = frequncy;
        }
        public int value()
        {
            return frequncy;
        }
        public static Boolean validType(int frequncy)
        {
            Boolean isValid = false;
            foreach (FrequncyValue item in Enum.GetValues(typeof(FrequncyValue)))
            {
                if ((int)item == frequncy)
                {
                    isValid = true;
                    break;
                }
            }
            return isValid;
        }
    }

    public class ClientReqModeChannels
    {
        private int clientReqModeChannels;
        private ClientReqModeChannels(int ClientReqModeChannels)
        {
            this.clientReqModeChannels = ClientReqModeChannels;
        }
        public int value()
        {
            return clientReqModeChannels;
        }

        /// <summary>
        /// Compares against ClientReqModeChannelsValues, so adding a member there widens what this
        /// accepts with no change here.
        /// </summary>
        public static Boolean validType(int clientReqModeChannels)
        {
            Boolean isValid = false;
            foreach (ClientReqModeChannelsValues item in Enum.GetValues(typeof(ClientReqModeChannelsValues)))
            {
                if ((int)item == clientReqModeChannels)
                {
                    isValid = true;
                    break;
                }
            }
            return isValid;
        }
    }
}
