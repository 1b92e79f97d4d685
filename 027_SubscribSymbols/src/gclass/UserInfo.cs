/*
 * Holds one user's code, password, role, dealer details and venue-to-account map. The constructor
 * pairs pipe-separated venue and account lists by position. SetDealerLocations builds a location
 * list from a pipe-separated string.
 */
using System;
using System.Collections.Generic;
namespace SubscribSymbols.gclass
{
    /// <summary>The class is defined to save and pass user info throughout the application.</summary>
    /// <remarks>It contains definitions for user code, role and client id</remarks>
    public class UserInfo
    {
        public string m_UserCode;
        public string m_Pwd;
        public string m_Role;
        private string m_RoleID;
        public bool m_bClient;
        public string gproxy = "0";
        public string batchorder = "0";
        public string googly = "0";
        public string AWT="0";
        int m_DealerType;
        string m_ParentUser;
        string m_Region;
        List<string> m_lstLocation = new List<string>();
        public string[] venueMembership;
        public string[] venueAccIDs;
        public Dictionary<string, string> m_DictionaryVenue = new Dictionary<string, string>();
        public int SetGetDealerType
        {
            get { return m_DealerType; }
            set { m_DealerType = value; }
        }
        /// <summary> Initializes variables - username,password and role </summary>
        /// <param name="UCode">User Code</param>
        /// <param name="UPwd">User password</param>
        /// <param name="URole">User Role</param>
        /// <returns>None</returns>
        public UserInfo(String UCode, String UPwd, String URole,string venue, string accIDs)
        {
            m_DictionaryVenue.Clear();
            // This line runs outside the try block, so a null UCode throws to the caller instead
            // of being logged.
            m_UserCode = UCode.Trim();
            m_Pwd = UPwd;
            m_Role = URole;
            try
            {
                // The role check ignores case, so "client" also sets m_bClient; any other role
                // leaves it false.
                if (URole != null && URole.ToUpper().Equals("CLIENT"))
                {
                    m_bClient = true;
                }
                // Venues and account IDs pair by index, e.g. "A|B" with "1|2" gives A→1 and B→2.
                // If venue has no '|', the two whole strings form one pair, even when accIDs
                // contains pipes. A duplicate venue or too few account IDs throws inside the try;
                // the error is logged and the pairs added so far remain.
                if (venue != null && venue != "" && accIDs != null && accIDs != "")
                {
                    if (venue.Contains("|"))
                    {
                        venueMembership = venue.Split('|');
                        venueAccIDs = accIDs.Split('|');
                        for (int i = 0; i < venueMembership.Length; i++)
                            m_DictionaryVenue.Add(venueMembership[i], venueAccIDs[i]);
                    }
                    else
                    {
                        m_DictionaryVenue.Add(venue, accIDs);
                    }
                }
            }
            catch (Exception ex) { MdiTrading.pLogger.WriteLine(LogType.Error, " Exception in UserInfo..: " + ex.Message); }
        }

        /// <summary>
        ///  Returns Role ID
        /// </summary>
        /// <returns></returns>
        public int GetRoleID()
        {
            // Returns 0 when SetGetRoleID is null or not an integer.
            int nRoleID = 0;
            Int32.TryParse(SetGetRoleID, out nRoleID);
            return nRoleID;
        }
        public String SetGetRoleID
        {
            get
            {
                return m_RoleID;
            }
            set
            {
                m_RoleID = value;
            }
        }

        public String SetGetParentUser
        {
            get
            {
                return m_ParentUser;
            }
            set
            {
                // Stored in upper case, e.g. "dlr1" reads back as "DLR1".
                m_ParentUser = value.ToUpper();
            }
        }
        public String SetGetRegion
        {
            get
            {
                return m_Region;
            }
            set
            {
                m_Region = value;
            }
        }

        /// <summary>
        /// Appends each non-empty '|'-separated segment, e.g. "X||Y|" adds X and Y; a null string
        /// is ignored. The list is never cleared, so repeated calls accumulate entries.
        /// </summary>
        public void SetDealerLocations(string strLoc)
        {
            string[] strlocation;
            if (strLoc == null)
                return;
            strlocation = strLoc.Split('|');
            for (int i = 0; i < strlocation.Length; i++)
            {
                if (!strlocation[i].Equals(""))
                    m_lstLocation.Add(strlocation[i]);
            }
        }
        public List<string> GetDealerLocations()
        {
            // Returns the internal list itself, so a caller's changes alter this user's locations.
            return m_lstLocation;
        }
    }
}
