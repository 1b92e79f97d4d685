/*
 * Base class for the message DTOs shown here. It holds the header, a string filter map, a lazily
 * created ExecutionContext and shared string and time fields, all reached through get/set pairs.
 * Subclass constructors build and attach the header, and callers fill the rest. The TFA token
 * setter is the only setter in this class that transforms its input before storing it.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Security.Cryptography;
using OMSMessagingAPI.Util;
namespace OMSMessagingAPI.Messages
{
    [Serializable]
    public abstract class OMSDTO
    {
        /// <summary>
        /// Null until a subclass constructor or caller sets it; code that reads header values
        /// through getDTOHeader throws NullReferenceException without it.
        /// </summary>
        private OMSDTOHeader dTOHeader;

        /// <summary>
        /// Created in the constructor and not reassigned elsewhere in this class, so
        /// getFilterPropertyMap always returns the same table.
        /// </summary>
        private Hashtable filterPropertyMap;

        private ExecutionContext executionContext;

        private bool initialValidation;

        private string misc1;

        private string misc2;

        private string misc3;

        private string misc4;

        private string misc5;
        private string message;

        private string lmUniqueID;

        private long requestCreationTime;
        
        private string tfaToken;

        public OMSDTO() 
        { 
            this.filterPropertyMap = new Hashtable(); 
        }

        public string getMisc1() 
        { 
            return this.misc1; 
        }

        public void setMisc1(string misc1) 
        { 
            this.misc1 = misc1; 
        }

        public string getMisc2() 
        { 
            return this.misc2; 
        }

        public void setMisc2(string misc2) 
        { 
            this.misc2 = misc2; 
        }

        public string getMisc3() 
        { 
            return this.misc3; 
        }

        public void setMisc3(string misc3) 
        { 
            this.misc3 = misc3; 
        }

        public string getMisc4() 
        { 
            return this.misc4; 
        }

        public void setMisc4(string misc4) 
        { 
            this.misc4 = misc4; 
        }

        public string getMisc5() 
        { 
            return this.misc5; 
        }

        public void setMisc5(string misc5) 
        { 
            this.misc5 = misc5; 
        }

        public string getMessage() 
        { 
            return this.message; 
        }

        public void setMessage(string message) 
        { 
            this.message = message; 
        }

        public OMSDTOHeader getDTOHeader()
        {
            return this.dTOHeader;
        }

        public void setDTOHeader(OMSDTOHeader dTOHeader)
        {
            this.dTOHeader = dTOHeader;
        }

        public bool isInitialValidation()
        {
            return this.initialValidation;
        }

        public void setInitialValidation(bool initialValidation)
        {
            this.initialValidation = initialValidation;
        }

        /// <summary>
        /// Hashtable.Add throws ArgumentException for a key already present and
        /// ArgumentNullException for a null key. To overwrite a filter, use the table returned by
        /// getFilterPropertyMap instead.
        /// </summary>
        public void putInToFilterPropertyMap(string key, string value)
        {
            this.filterPropertyMap.Add(key, value);
        }

        /// <summary>
        /// For a key that was never put, the Hashtable indexer returns null and ToString throws
        /// NullReferenceException, so check getKeysFromFilterPropertyMap first.
        /// </summary>
        public string findFromFilterPropertyMap(string key)
        {
            return this.filterPropertyMap[key].ToString();
        }

        /// <summary>
        /// Hashtable.Keys is a live view, so it reflects later puts. Changing the table while
        /// enumerating these keys throws InvalidOperationException.
        /// </summary>
        public ICollection getKeysFromFilterPropertyMap()
        {
            return this.filterPropertyMap.Keys;
        }

        public Hashtable getFilterPropertyMap()
        {
            return this.filterPropertyMap;
        }

        /// <summary>
        /// Creates a context on the first call and returns that same instance afterwards. After
        /// setExecutionContext(null), the next call makes a fresh, empty one.
        /// </summary>
        public ExecutionContext getExecutionContext()
        {
            if (this.executionContext == null)
            {
                this.executionContext = new ExecutionContext();
            }
            return this.executionContext;
        }

        public void setExecutionContext(ExecutionContext executionContext)
        {
            this.executionContext = executionContext;
        }

        public string getLmUniqueID()
        {
            return this.lmUniqueID;
        }

        public void setLmUniqueID(string lmUniqueID)
        {
            this.lmUniqueID = lmUniqueID;
        }

        public long getRequestCreationTime()
        {
            return this.requestCreationTime;
        }
        public void setRequestCreationTime(long RequestCreationTime)
        {
            this.requestCreationTime = RequestCreationTime;
        }

        public string getTfaToken()
        {
            return tfaToken;
        }
        /// <summary>
        /// The argument goes to a SHA1Encryption instance and only its getpassword result is kept,
        /// so getTfaToken returns that result rather than the value passed in.
        /// </summary>
        public void setTfaToken(string tfaToken)
        {
            SHA1Encryption sha1Encryption = new SHA1Encryption();
            sha1Encryption.setpassword(tfaToken);
            this.tfaToken = sha1Encryption.getpassword(); 
        }
    }
}
