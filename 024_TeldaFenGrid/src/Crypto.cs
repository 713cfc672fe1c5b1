using System;
using System.Data;
using System.Linq;
using System.Text;
using System.Security.Cryptography;
using System.IO;
using System.Data.SqlClient;

namespace TeldaFen.Grid
{
    public class Crypto
    {
        private byte[] _salt;
        private string _secret;

        public Crypto(string s)
        {
            if (string.IsNullOrEmpty(s))
                _secret = null;
            else
                _secret = s;
            _salt = Encoding.ASCII.GetBytes("PLACEHOLDER_SALT");
        }

        /// <summary>
        /// Encrypt the string using the _key.
        /// </summary>
        /// <param name="plainText"></param>
        /// <returns></returns>
        public String EncryptStringAES(string plainText)
        {
            RijndaelManaged aesAlg = null;              // RijndaelManaged object used to encrypt the data.
            try
            {
                if (String.IsNullOrEmpty(plainText))
                    return "";

                if (string.IsNullOrEmpty(_secret))
                    throw new ArgumentNullException("plainText");

                string outStr = null;                       // Encrypted string to return

                Rfc2898DeriveBytes key = new Rfc2898DeriveBytes(_secret, _salt);

                // Create a RijndaelManaged object
                // with the specified key and IV.
                aesAlg = new RijndaelManaged();
                aesAlg.Key = key.GetBytes((int)Math.Round((double)aesAlg.KeySize / 8, 0));

                // Create an encryptor to perform the stream transform.
                byte[] test;
                ICryptoTransform encryptor = aesAlg.CreateEncryptor(aesAlg.Key, aesAlg.IV);

                // Create the streams used for encryption.
                using (MemoryStream msEncrypt = new MemoryStream())
                {
                    msEncrypt.Write(BitConverter.GetBytes(aesAlg.IV.Length), 0, 4);
                    msEncrypt.Write(aesAlg.IV, 0, aesAlg.IV.Length);

                    using (CryptoStream csEncrypt = new CryptoStream(msEncrypt, encryptor, CryptoStreamMode.Write))
                    {
                        using (StreamWriter swEncrypt = new StreamWriter(csEncrypt))
                        {

                            //Write all data to the stream.
                            swEncrypt.Write(plainText);
                        }
                    }

                    test = msEncrypt.ToArray();
                    outStr = Convert.ToBase64String(test);
                }
                return outStr;
            }
            finally
            {
                // Clear the RijndaelManaged object. 
                if (aesAlg != null)
                    aesAlg.Clear();
            }
        }

        /// <summary>
        /// Decrypts the string using the _key
        /// </summary>
        /// <param name="cipherText"></param>
        /// <returns></returns>
        public string DecryptStringAES(string cipherText)
        {
            if (string.IsNullOrEmpty(cipherText))
                return "";

            if (string.IsNullOrEmpty(_secret))
                throw new ArgumentNullException("CipherText");

            // Declare the string used to hold the decrypted text
            string plaintext = null;
            RijndaelManaged aesAlg = null;

            try
            {
                // Create a RijndaelManaged object
                // with the specified key and IV.
                Rfc2898DeriveBytes key = new Rfc2898DeriveBytes(_secret, _salt);

                
                using (MemoryStream msDecrypt = new MemoryStream(Convert.FromBase64String(cipherText)))
                {
                    aesAlg = new RijndaelManaged();
                    aesAlg.Key = key.GetBytes((int)Math.Round((double)aesAlg.KeySize / 8, 0));
                    aesAlg.IV = read(msDecrypt);

                    // Create a decrytor to perform the stream transform.
                    ICryptoTransform decryptor = aesAlg.CreateDecryptor(aesAlg.Key, aesAlg.IV);

                    // Create the streams used for decryption.
                    using (CryptoStream csDecrypt = new CryptoStream(msDecrypt, decryptor, CryptoStreamMode.Read))
                    {
                        
                        using (StreamReader srDecrypt = new StreamReader(csDecrypt))
                        {
                            // Read the decrypted bytes from the decrypting stream
                            // and place them in a string.
                            plaintext = srDecrypt.ReadToEnd();
                        }
                    }
                }
            }
            finally
            {
                // Clear the RijndaelManaged object.
                if (aesAlg != null)
                    aesAlg.Clear();
            }

            return plaintext;
        }

        private byte[] read(Stream s)
        {
            byte[] numBytes = new byte[4];

            byte[] result;
            if (s.Read(numBytes, 0, numBytes.Length) != numBytes.Length)
                throw new SystemException("Stream did not contain properly formatted byte array");

            int length = BitConverter.ToInt32(numBytes, 0);
            if (length < 0 || (s.CanSeek && length > s.Length - s.Position))
                throw new SystemException("Stream did not contain properly formatted byte array");

            result = new byte[length];

            if (s.Read(result, 0, result.Length) != result.Length)
                throw new SystemException("Did not read byte array properly");

            return result;
        }
    }
}
