/*
 * Abstract serializable base for message DTOs, holding one MSGDTOHeader and five free-form misc
 * strings behind get/set pairs; subclasses build and attach the header in their constructors.
 */
using System;

namespace OMSMessagingAPI.Messages
{
    /// <summary>
    /// [Serializable] makes these private fields part of the serialized form of every subclass.
    /// </summary>
    [Serializable()]
    public abstract class MSGDTO
    {
        /// <summary>
        /// All six fields stay null until set, and no header is created here, so getDTOHeader
        /// returns null for a subclass whose constructor skips setDTOHeader.
        /// </summary>
        MSGDTOHeader dTOHeader;
        String misc1;
        String misc2;
        String misc3;
        String misc4;
        String misc5;

        public MSGDTO()
        { }
        public MSGDTOHeader getDTOHeader()
        {
            return dTOHeader;
        }

        public void setDTOHeader(MSGDTOHeader dTOHeader)
        {
            this.dTOHeader = dTOHeader;
        }
        public String getMisc1()
        {
            return misc1;
        }

        public void setMisc1(String misc1)
        {
            this.misc1 = misc1;
        }

        public String getMisc2()
        {
            return misc2;
        }

        public void setMisc2(String misc2)
        {
            this.misc2 = misc2;
        }
        
        public String getMisc3()
        {
            return misc3;
        }

        public void setMisc3(String misc3)
        {
            this.misc3 = misc3;
        }

        public String getMisc4()
        {
            return misc4;
        }

        public void setMisc4(String misc4)
        {
            this.misc4 = misc4;
        }

        public String getMisc5()
        {
            return misc5;
        }

        public void setMisc5(String misc5)
        {
            this.misc5 = misc5;
        }
    }
}
