/*
 * Wraps an int segment code and validates ints against the SegmentValue enum; the private
 * constructor allows instances only from within this class.
 */
using System;

namespace OMSMessagingAPI.Messages.FieldType
{
    public class Segment
    {

        private int segment;

        private Segment(int segment)
        {
            this.segment = segment;
        }

        public int value()
        {
            return this.segment;
        }

        /// <summary>
        /// Loops over every SegmentValue member, returning true as soon as one's int value equals
        /// the argument and false after the loop when none does.
        /// </summary>
        public static bool validType(int segment)
        {
            bool status = false;
            //Check is the given segment valid or not  
            foreach (SegmentValue segVal in Enum.GetValues(typeof(SegmentValue)))
            {
                if ((int)segVal == segment)
                {
                    status = true;
                    break;
                }
            }
            return status;
        } 
    }
}
