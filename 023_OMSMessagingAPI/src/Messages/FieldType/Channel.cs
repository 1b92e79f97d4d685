/*
 * Wraps an int channel code and offers a static check of ints against the ChannelValue enum; with
 * a private constructor, only code inside this class can create an instance.
 */
using System;

namespace OMSMessagingAPI.Messages.FieldType
{
    public class Channel
    {
        private int channel;

        private Channel(int channel)
        {
            this.channel = channel;
        }

        public int value()
        {
            return this.channel;
        }

        /// <summary>
        /// Walks every ChannelValue member and returns true at the first whose int value equals the
        /// argument; an int matching no member runs the whole loop and returns false.
        /// </summary>
        public static bool validType(int channel)
        {
            bool status = false;
            //Check is the given channel valid or not  
            foreach (ChannelValue chnlVal in Enum.GetValues(typeof(ChannelValue)))
            {
                if ((int)chnlVal == channel)
                {
                    status = true;
                    break;
                }
            }
            return status;
        }
    }
}
