using System;

namespace PellaRa
{
    /// <summary>
    /// Profile record for one user. Every field is a string and starts empty, so an unset field
    /// reads as "" rather than null.
    /// </summary>
    public class UserBase
    {
        public String UserId = "";
        public String UserName = "";
        public String FriendsList = "";
        public String CurrentStatus = "";
        public String RegisterTime = "";
        public String LastLogoutTime = "";
        public String LastLoginTime = "";
        public String FriendsStatus = "";


        public String AcceptedFriend = "";

        #region Constructor
        /// <summary>
        /// Default constructor, every field is initialized to an empty string.
        /// </summary>
        public UserBase()
        {
        }
        #endregion
    }
}
