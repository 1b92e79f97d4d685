/*
 * Carries the values of one margin-loss message as a plain data object that implements IMessage. A
 * caller fills it through Java-style get/set method pairs and a few C# properties, and a receiver
 * reads the same values back unchanged. No member derives, validates or converts anything, and no
 * call has to come before another. Fields that are never set keep their C# defaults: numbers read
 * as 0 and strings as null, and a reader cannot tell these apart from a zero or null that was set
 * on purpose.
 */
using PluginInterface;
using System.Xml.Serialization;


namespace PluginInterface.DTO
{
    /// <summary>
    /// The class declares no constructor, so each instance starts with every field at its default
    /// until the setters run.
    /// </summary>
    public class MarginLossRequest : IMessage
    {
        int productType;
        string userCode;

        /// <summary>
        /// bp and bookedBp are stored side by side but independently, and setting one never touches
        /// the other.
        /// </summary>
        double bp;
        double bookedBp;
        /// <summary>
        /// mtmValue and mtmPercentage are not linked: the class never computes the percentage from
        /// the value, so a sender must keep the two consistent itself.
        /// </summary>
        double mtmValue;
        double mtmPercentage;

        int marginType;
        int companyID;
        string clientType;
        string location;
        string region;

        /// <summary>
        /// buySell, like productType, marginType and segment, is a bare int code with no range
        /// check, so any int, including a negative one, is accepted and returned as given.
        /// </summary>
        int buySell;

        int messageType;

        int segment;

        #region MISC attribute

        /// <summary>
        /// Misc1 to Misc5 start as null and are read and written only through the getsetMisc
        /// properties further down.
        /// </summary>
        string Misc1;

        string Misc2;

        string Misc3;

        string Misc4;

        string Misc5;


        #endregion

        /// <summary>
        /// BoClientType is a separate field from clientType, each with its own accessors, and
        /// neither setter copies into the other.
        /// </summary>
        string BoClientType;

        //GS BuySell Property
        public int getBuySell()
        {
            return buySell;
        }
        public void setBuySell(int buySell)
        {
            this.buySell = buySell;
        }//GE BuySell Property

        //GS BoClientType Property
        public string getBoClientType()
        {
            return BoClientType;
        }

        /// <summary>
        /// The parameter name differs from the field, so the assignment reaches the field without a
        /// this. qualifier. Renaming the parameter to BoClientType would make the line assign the
        /// parameter to itself and leave the field null.
        /// </summary>
        public void setBoClientType(string BClientType)
        {
            BoClientType = BClientType;
        }//GE BoClientType Property

        //GS Segment Property
        public int getSegment()
        {
            return segment;
        }
        /// <summary>
        /// C# names are case-sensitive, so the parameter Segment is distinct from the field segment
        /// and the assignment stores into the field.
        /// </summary>
        public void setSegment(int Segment)
        {
            segment = Segment;
        }//GE Segment Property

        public double getBookedBp()
        {
            return bookedBp;
        }

        public void setBookedBp(double bookedBp)
        {
            this.bookedBp = bookedBp;
        }

        public double getBp()
        {
            return bp;
        }

        public void setBp(double bp)
        {
            this.bp = bp;
        }

        public double getMtmPercentage()
        {
            return mtmPercentage;
        }

        public void setMtmPercentage(double mtmPercentage)
        {
            this.mtmPercentage = mtmPercentage;
        }

        public double getMtmValue()
        {
            return mtmValue;
        }

        public void setMtmValue(double mtmValue)
        {
            this.mtmValue = mtmValue;
        }

        public int getProductType()
        {
            return productType;
        }

        public void setProductType(int productType)
        {
            this.productType = productType;
        }

        public string getUserCode()
        {
            return userCode;
        }

        public void setUserCode(string userCode)
        {
            this.userCode = userCode;
        }


        #region GS Marginloss Properties

        //GS getSetMarginType
        public int getMarginType()
        {
            return marginType;
        }

        public void setMarginType(int MarginType)
        {
            marginType = MarginType;
        }//GE getSetMarginType

        //--GS getSetCompanyID
        public int getCompanyID()
        {
            return companyID;
        }

        public void setCompanyID(int companyID)
        {
            this.companyID = companyID;
        }
        //--GE getSetCompanyID

        //GS getsetClientType
        public string getClientType()
        {
            return clientType;
        }

        public void setClientType(string ClientType)
        {
            clientType = ClientType;
        }//GE getsetClientType

        //GS getsetLocation
        public string getLocation()
        {
            return location;
        }

        public void setLocation(string Location)
        {
            location = Location;
        }//GE getsetLocation

        //GS getsetRegion
        public string getRegion()
        {
            return region;
        }

        public void setRegion(string Region)
        {
            region = Region;
        }//GE getsetRegion

        #endregion GS Marginloss Properties

        #region GS getsetMessageType
        /// <summary>
        /// This is a property rather than a method pair, so callers write request.getsetMessageType
        /// = 3 despite the get and set in its name.
        /// </summary>
        public int getsetMessageType
        {
            get
            {
                return messageType;
            }
            set
            {
                messageType = value;
            }
        }
        #endregion GS getsetMessageType


        #region GS MISC attribute

        #region GS getsetMisc1
        public string getsetMisc1
        {
            get
            {
                return Misc1;
            }
            set
            {
                Misc1 = value;
            }
        }
        #endregion GS getsetMisc1

        #region GS getsetMisc2
        public string getsetMisc2
        {
            get
            {
                return Misc2;
            }
            set
            {
                Misc2 = value;
            }
        }
        #endregion GS getsetMisc2

        #region GS getsetMisc3
        public string getsetMisc3
        {
            get
            {
                return Misc3;
            }
            set
            {
                Misc3 = value;
            }
        }
        #endregion GS getsetMisc3

        #region GS getsetMisc4
        public string getsetMisc4
        {
            get
            {
                return Misc4;
            }
            set
            {
                Misc4 = value;
            }
        }
        #endregion GS getsetMisc4

        #region GS getsetMisc5
        public string getsetMisc5
        {
            get
            {
                return Misc5;
            }
            set
            {
                Misc5 = value;
            }
        }
        #endregion GS getsetMisc5

        #endregion GS MISC attribute
    }
}
