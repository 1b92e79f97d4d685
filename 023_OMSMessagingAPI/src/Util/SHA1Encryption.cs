using System;
using System.Text;
using System.Security.Cryptography;

namespace OMSMessagingAPI.Util
{
    /// <summary>
    /// Hashes a password with SHA1 and returns the hash Base64 encoded.
    /// </summary>
    public class SHA1Encryption
    {
        private String password;

        public SHA1Encryption()
        {
        }

        /// <summary>
        /// Hashes the password using SHA1.
        /// </summary>
        /// <param name="password"></param>
        /// <returns>Base64 encoded hash</returns>
        public String encryptDate(String password)
        {
            String encryptedData;
            HashAlgorithm sha = new SHA1Managed();
            try
            {
                byte[] passwordAsByte = Encoding.Default.GetBytes(password);
                byte[] EncryptedSHA1HashAsByte = sha.ComputeHash(passwordAsByte);
                encryptedData = Convert.ToBase64String(EncryptedSHA1HashAsByte);
            }
            finally
            {
                if (sha != null)
                {
                    ((IDisposable)sha).Dispose();
                }
            }
            return encryptedData;
        }

        public void setpassword(String password)
        {
            this.password = password;
        }

        /// <summary>
        /// Hashes the stored password using SHA1.
        /// </summary>
        /// <returns>Base64 encoded hash</returns>
        public String getpassword()
        {
            return encryptDate(password);
        }
    }
}
