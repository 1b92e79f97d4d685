/*
 * Holds a connection object with its creation time and an int ID, and can report the ID that would
 * follow the current one.
 */
using System;

namespace OMSMessagingAPI.Transport
{
    class Activeconnections
    {
        /// <summary>
        /// Fields are public, so they can be read and written without the accessors.
        /// </summary>
        public object Connection;
        public DateTime CreatedTime;
        public int ID;


        public object getConnection()
        {
            return Connection;
        }
        public void setConnection(object connection)
        {
            this.Connection = connection;
        }

        public DateTime getCreatedTime()
        {
            return CreatedTime;
        }
        public void setcreatedTime(DateTime createdTime)
        {
            this.CreatedTime = createdTime;
        }
        public int getID()
        {
           return ID;
        }
        public void setID(int iD)
        {
             this.ID = iD;
        }
        /// <summary>
        /// Returns ID + 1 without storing it, so repeated calls give the same number until setID
        /// changes ID; at int.MaxValue the sum wraps to int.MinValue in the default unchecked
        /// context.
        /// </summary>
        public int getNewID()
        {
            return(this.ID + 1);
        }

    }
   }
