/*
 * Carries the result of an authentication request as a message object: the user's identity, role
 * and permission strings, order and approval limits, account validity dates, venue and location
 * settings, and session values such as server time and topics. The constructor stamps a fresh
 * header with the current local time and the authentication-response message type and hands it to
 * the base class. validate reads that header back, rejects a message type of 0 and otherwise sets
 * the initial-validation flag. The accessors store and return field values unchanged, with no
 * parsing, range check or cross-field rule.
 */
using System;
using OMSMessagingAPI.Messages.FieldType;
using OMSMessagingAPI.Exceptions;

namespace OMSMessagingAPI.Messages.AS.Response
{
    /// <summary>
    /// Message Object to represent the Response of Authentication Request.
    /// </summary>
    public class AuthenticationResponseDTO : OMSDTO
    {
        #region user
        /// <summary>
        /// Fields in this region hold the user's profile and permission data; the constructor fills
        /// only the header, so reference fields stay null and numeric or bool fields stay at 0 or
        /// false until their setters run.
        /// </summary>
        private string userName;
        private string adminMessageTopic;
        private string RoleName;
        private string userCode;
        private bool viewOnly;
        private bool orderAllowed;
        /// <summary>
        /// Nullable so the response can carry no expiry date at all; a null is kept as is and never
        /// replaced by a default date here.
        /// </summary>
        private Nullable<DateTime> passwordExpiryDate;
        private bool itClient;
        /// <summary>
        /// Current failed-login count and the allowed maximum; this class stores both without
        /// comparing them or checking that the count stays within the maximum.
        /// </summary>
        private int invalidLogAttempt;
        private int maxInvalidLogAttempt;
        /// <summary>
        /// Amounts are kept as double, so values such as 0.1 are not exact in binary; nothing here
        /// rounds them or checks that they are non-negative.
        /// </summary>
        private double minimumOrderValue;
        private double totalValueOfGroup;
        private double ApprovalLimitTotal;
        private double ApprovalLimitIndividual;
        private bool byPass;
        /// <summary>
        /// Held as a raw int; this class does not check it against Segment.validType, so any int is
        /// accepted and returned.
        /// </summary>
        private int segment;
        /// <summary>
        /// Validity window of the account; either end may be null, and this class does not check
        /// that validFrom comes before validTo.
        /// </summary>
        private Nullable<DateTime> validFrom;
        private Nullable<DateTime> validTo;
        private string disabledReason;
        private Nullable<DateTime> disabledDate;
        private string parentUserCode;
        private string parentUserGroup;
        private string parentUsers;
        private double limit;
        private bool status;
        private int portfolioID;
        private Nullable<DateTime> dob;
        private string eUser;
        /// <summary>
        /// These fields hold their values as single strings; this class never splits or parses
        /// them, so any separator or format is left to the code that fills and reads them.
        /// </summary>
        private string venueCodes;
        private string accountIDs;
        private string orderRouts;
        private string roleID;
        private string permissionLevel;
        private string userAcessKey;
        private string clientType;
        private double totalIBP;
        private string sourceID;
        /// <summary>
        /// Not checked against Channel.validType here; any int, including 0, is stored as given.
        /// </summary>
        private int channel;
        private int dealerType;
        private string otrDealer;
        private string subscribeTopics;
        private string fileVersions;
        /// <summary>
        /// Non-nullable, so until setServerTime runs it holds DateTime.MinValue rather than null.
        /// </summary>
        private DateTime serverTime;
        private string orderPermissions;
        private string appCategory;
        /// <summary>
        /// Plain int with no range check; 0 is both the default and a value a sender could set, so
        /// the two cannot be told apart.
        /// </summary>
        private int entitlementLevel;
        private string venueLicence;

        #endregion


        /// <summary>
        /// Stored beside the ID strings below; nothing in this class ties a location or region name
        /// to locationIDs or regionIDs or keeps them in step.
        /// </summary>
        private string location;
        private string region;


        private string locationIDs;
        private string regionIDs;
        private string venueSettings;
        private string omsVersion;
        private int batchOrderLocation;
        private string proTradeCode;

        /// <summary>
        /// Nullable, with null meaning no last login time was supplied; the field name starts with
        /// a capital letter, so its setter assigns it directly.
        /// </summary>
        private Nullable<DateTime> LastLoginTime;
        private int companyID;

        private string tfaSettings;
        /// <summary>
        /// An int rather than a bool, so values other than 0 and 1 pass through unchanged.
        /// </summary>
        private int isReverse;
        private string mobileNumber;

        public AuthenticationResponseDTO()
        {
            // Each response builds its own header; the creation time comes from DateTime.Now,
            // which is the machine's local time, not UTC.
            OMSDTOHeader objHeader = new OMSDTOHeader();
            objHeader.setCreationTime(System.DateTime.Now);
            // The message type marks this object as an authentication response; validate later
            // rejects a header whose type is 0.
            objHeader.setMessageType(MessageTypes.getMessageType(MessageType.AUTHETICATION_RESPONSE));
            // The header is stored in the base class, which is where validate reads it back from.
            setDTOHeader(objHeader);
        }

        /// <summary>
        /// Validate all the parameters.
        /// </summary>
        public void validate()
        {
            // Reads whatever header the base class holds at call time, normally the one built in
            // the constructor.
            OMSDTOHeader objHeader = getDTOHeader();

            DateTime creationTime = objHeader.getCreationTime();
            // A message type of 0 counts as missing; the thrown exception carries a front-end
            // error code, a front-end category and a text message.
            if (objHeader.getMessageType() == 0)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.MESSAGE_TYPE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "Message ID Should not be Null");
            }

            // This method sets the flag only after the type check passes, so a header with type 0
            // leaves here by exception without it.
            setInitialValidation(true);

        }

        /// <summary>
        /// gets username.
        /// </summary>
        public String getUserName()
        {
            return userName;
        }

        /// <summary>
        /// Stores the value as given, including null or an empty string; no trimming or length
        /// check is applied.
        /// </summary>
        public void setUserName(String userName)
        {
            this.userName = userName;
        }

        /// <summary>
        /// gets the admin message topic
        /// </summary>
        public String getAdminMessageTopic()
        {
            return adminMessageTopic;
        }

        public void setAdminMessageTopic(String adminMessageTopic)
        {
            this.adminMessageTopic = adminMessageTopic;
        }


        /// <summary>
        /// gets the rolename.
        /// </summary>
        public String getRoleName()
        {
            return RoleName;
        }

        /// <summary>
        /// The parameter has the same capitalised name as the field, so this.RoleName is what
        /// reaches the field.
        /// </summary>
        public void setRoleName(String RoleName)
        {
            this.RoleName = RoleName;
        }

        public String getUserCode()
        {
            return userCode;
        }

        public void setUserCode(string userCode)
        {
            this.userCode = userCode;
        }

        public bool getViewOnly()
        {
            return viewOnly;
        }

        public void setViewOnly(bool viewOnly)
        {
            this.viewOnly = viewOnly;
        }

        public bool getOrderAllowed()
        {
            return orderAllowed;
        }

        public void setOrderAllowed(bool orderAllowed)
        {
            this.orderAllowed = orderAllowed;
        }

        public Nullable<DateTime> getPasswordExpiryDate()
        {
            return passwordExpiryDate;
        }

        /// <summary>
        /// Null is accepted and stored, clearing any expiry date set earlier.
        /// </summary>
        public void setPasswordExpiryDate(Nullable<DateTime> passwordExpiryDate)
        {
            this.passwordExpiryDate = passwordExpiryDate;
        }

        public bool getItClient()
        {
            return itClient;
        }

        public void setItClient(bool itClient)
        {
            this.itClient = itClient;
        }

        public int getInvalidLogAttempt()
        {
            return invalidLogAttempt;
        }

        /// <summary>
        /// Any int is stored, including negatives; the count is not limited by
        /// maxInvalidLogAttempt.
        /// </summary>
        public void setInvalidLogAttempt(int invalidLogAttempt)
        {
            this.invalidLogAttempt = invalidLogAttempt;
        }

        public int getMaxInvalidLogAttempt()
        {
            return maxInvalidLogAttempt;
        }

        public void setMaxInvalidLogAttempt(int maxInvalidLogAttempt)
        {
            this.maxInvalidLogAttempt = maxInvalidLogAttempt;
        }

        public double getMinimumOrderValue()
        {
            return minimumOrderValue;
        }

        public void setMinimumOrderValue(double minimumOrderValue)
        {
            this.minimumOrderValue = minimumOrderValue;
        }

        public double getTotalValueOfGroup()
        {
            return totalValueOfGroup;
        }

        public void setTotalValueOfGroup(double totalValueOfGroup)
        {
            this.totalValueOfGroup = totalValueOfGroup;
        }

        public double getApprovalLimitTotal()
        {
            return ApprovalLimitTotal;
        }

        public void setApprovalLimitTotal(double ApprovalLimitTotal)
        {
            this.ApprovalLimitTotal = ApprovalLimitTotal;
        }

        public double getApprovalLimitIndividual()
        {
            return ApprovalLimitIndividual;
        }

        public void setApprovalLimitIndividual(double ApprovalLimitIndividual)
        {
            this.ApprovalLimitIndividual = ApprovalLimitIndividual;
        }

        public bool getByPass()
        {
            return byPass;
        }

        public void setByPass(bool byPass)
        {
            this.byPass = byPass;
        }

        public int getSegment()
        {
            return segment;
        }

        public void setSegment(int segment)
        {
            this.segment = segment;
        }

        public Nullable<DateTime> getValidFrom()
        {
            return validFrom;
        }

        public void setValidFrom(Nullable<DateTime> validFrom)
        {
            this.validFrom = validFrom;
        }

        public Nullable<DateTime> getValidTo()
        {
            return validTo;
        }

        /// <summary>
        /// Takes a plain DateTime while the field and getter are nullable, so this setter always
        /// stores a value; getValidTo returns null only if the setter was never called.
        /// </summary>
        public void setValidTo(DateTime validTo)
        {
            this.validTo = validTo;
        }

        public string getDisabledReason()
        {
            return disabledReason;
        }

        public void setDisabledReason(string disabledReason)
        {
            this.disabledReason = disabledReason;
        }

        public Nullable<DateTime> getDisabledDate()
        {
            return disabledDate;
        }

        public void setDisabledDate(Nullable<DateTime> disabledDate)
        {
            this.disabledDate = disabledDate;
        }

        public string getParentUserCode()
        {
            return parentUserCode;
        }

        public void setParentUserCode(string parentUserCode)
        {
            this.parentUserCode = parentUserCode;
        }

        public string getParentUserGroup()
        {
            return parentUserGroup;
        }

        public void setParentUserGroup(string parentUserGroup)
        {
            this.parentUserGroup = parentUserGroup;
        }

        public string getParentUsers()
        {
            return parentUsers;
        }

        public void setParentUsers(string parentUsers)
        {
            this.parentUsers = parentUsers;
        }

        public double getLimit()
        {
            return limit;
        }

        public void setLimit(double limit)
        {
            this.limit = limit;
        }

        public bool getStatus()
        {
            return status;
        }

        /// <summary>
        /// Stays false until set; the class attaches no meaning to it beyond the stored bool.
        /// </summary>
        public void setStatus(bool status)
        {
            this.status = status;
        }

        public int getPortfolioID()
        {
            return portfolioID;
        }

        public void setPortfolioID(int portfolioID)
        {
            this.portfolioID = portfolioID;
        }        

        public string getClientType()
        {
            return clientType;
        }

        public void setClientType(string clientType)
        {
            this.clientType = clientType;
        }

        public string getEUser()
        {
            return eUser;
        }

        public void setEUser(string eUser)
        {
            this.eUser = eUser;
        }


        public string getVenueCodes()
        {
            return venueCodes;
        }

        public void setVenueCodes(string venueCodes)
        {
            this.venueCodes = venueCodes;
        }

        public string getAccountIDs()
        {
            return accountIDs;
        }

        public void setAccountIDs(string accountIDs)
        {
            this.accountIDs = accountIDs;
        }

        public string getOrderRouts()
        {
            return orderRouts;
        }

        public void setOrderRouts(string orderRouts)
        {
            this.orderRouts = orderRouts;
        }        

        public string getRoleID()
        {
            return roleID;
        }

        public void setRoleID(string roleID)
        {
            this.roleID = roleID;
        }

        public void setPermissionLevel(string permissionLevel)
        {
            this.permissionLevel = permissionLevel;
        }

        public string getPermissionLevel()
        {
            return permissionLevel;
        }


        public string getUserAcessKey()
        {
            return userAcessKey;
        }

        /// <summary>
        /// Stored and returned as the exact string given; this class does no masking or
        /// transformation.
        /// </summary>
        public void setUserAcessKey(string userAcessKey)
        {
            this.userAcessKey = userAcessKey;
        }
        public Nullable<DateTime> getDob()
        {
            return dob;
        }
        /// <summary>
        /// The parameter Dob is copied into the lower-case dob field; null is allowed.
        /// </summary>
        public void setDob(Nullable<DateTime> Dob)
        {
            this.dob = Dob;
        }

        public double getTotalIBP()
        {
            return totalIBP;
        }

        public void setTotalIBP(double TotalIBP)
        {
            this.totalIBP = TotalIBP;
        }

        public int getDealerType()
        {
            return dealerType;
        }

        public void setDealerType(int dealerType)
        {
            this.dealerType = dealerType;
        }

        public string getOtrDealer()
        {
            return otrDealer;
        }

        public void setOtrDealer(string otrDealer)
        {
            this.otrDealer = otrDealer;
        }
        public string getSubscribeTopics()
        {
            return subscribeTopics;
        }

        public void setSubscribeTopics(string subscribeTopics)
        {
            this.subscribeTopics = subscribeTopics;
        }
        public string getFileVersions()
        {
            return fileVersions;
        }
        public void setFileVersions(string fileVersions)
        {
            this.fileVersions = fileVersions;
        }

        public DateTime getServerTime()
        {
            return serverTime;
        }
        /// <summary>
        /// Accepts any DateTime, whatever its Kind; no conversion to or from UTC is done.
        /// </summary>
        public void setServerTime(System.DateTime serverTime)
        {
            this.serverTime = serverTime;
        }

        public string getOrderPermissions()
        {
            return orderPermissions;
        }
        public void setOrderPermissions(string orderPermissions)
        {
            this.orderPermissions = orderPermissions;
        }
        public string getAppCategory()
        {
            return appCategory;
        }
        public void setAppCategory(string appCategory)
        {
            this.appCategory = appCategory;
        }
        public int getEntitlementLevel()
        {
            return entitlementLevel;
        }
        public void setEntitlementLevel(int entitlementLevel)
        {
            this.entitlementLevel = entitlementLevel;
        }
        public string getVenueLicence()
        {
            return venueLicence;
        }
        public void setVenueLicence(string venueLicence)
        {
            this.venueLicence = venueLicence;
        }

        public Nullable<DateTime> getLastLoginTime()
        {
            return LastLoginTime;
        }

        public void setLastLoginTime(Nullable<DateTime> lastLoginTime)
        {
            LastLoginTime = lastLoginTime;
        }

        public string getLocation()
        {
            return location;
        }

        public void setLocation(string location)
        {
            this.location = location;
        }

        public string getRegion()
        {
            return region;
        }

        public void setRegion(string region)
        {
            this.region = region;
        }

        public string getLocationIDs()
        {
            return locationIDs;
        }

        public void setLocationIDs(string locationIDs)
        {
            this.locationIDs = locationIDs;
        }

        public string getRegionIDs()
        {
            return regionIDs;
        }

        public void setRegionIDs(string regionIDs)
        {
            this.regionIDs = regionIDs;
        }
        public string getVenueSettings()
        {
            return venueSettings;
        }

        public void setVenueSettings(string venueSettings)
        {
            this.venueSettings = venueSettings;
        }

        public string getOmsVersion()
        {
            return omsVersion;
        }

        public void setOmsVersion(string omsVersion)
        {
            this.omsVersion = omsVersion;
        }

        public int getBatchOrderLocation()
        {
            return batchOrderLocation;
        }

        public void setBatchOrderLocation(int batchOrderLocation)
        {
            this.batchOrderLocation = batchOrderLocation;
        }


        public string getProTradeCode()
        {
            return proTradeCode;
        }

        public void setProTradeCode(string proTradeCode)
        {
            this.proTradeCode = proTradeCode;
        }

        public int getCompanyID()
        {
            return companyID;
        }

        public void setCompanyID(int companyID)
        {
            this.companyID = companyID;
        }       

        public void setChannel(int channel)
        {
            this.channel = channel;
        }

        public int getChannel()
        {
            return channel;
        }

        /// <summary>
        /// These two accessors use a lower-case m after get and set, unlike the others, so callers
        /// must use setmobileNumber and getmobileNumber as spelled.
        /// </summary>
        public void setmobileNumber(string mobileNumber)
        {
            this.mobileNumber = mobileNumber;
        }

        public string getmobileNumber()
        {
            return mobileNumber;
        }

        /// <summary>
        /// The parameter TfaSettings is copied into the lower-case tfaSettings field as an unparsed
        /// string.
        /// </summary>
        public void setTfaSettings(string TfaSettings)
        {
            this.tfaSettings = TfaSettings;
        }

        public string getTfaSettings()
        {
            return tfaSettings;
        }

        

        /// <summary>
        /// Returns the raw int, which is 0 if setIsReverse was never called.
        /// </summary>
        public int getIsReverse()
        {
            return isReverse;
        }

        public void setIsReverse(int isReverse)
        {
            this.isReverse = isReverse;
        }

      
    }
}
