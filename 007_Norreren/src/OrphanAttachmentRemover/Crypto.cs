using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;


namespace OrphanAttachmentRemover
{
    /// <summary>
    /// AES with a key derived from a shared secret and salt through PBKDF2; output is the IV-length
    /// prefix, the IV and the ciphertext, all Base64.
    /// </summary>
    public class Crypto
    {
        private string sharedSecret;
        byte[] _salt;

        public Crypto(string salt, string sharedSecretKey)
        {
            _salt = System.Text.Encoding.ASCII.GetBytes(Parser.Base64Decode("U0FMVF9QTEFDRUhPTERFUg=="));
            // This overwrites the line above, so only the salt argument takes effect.
            _salt = System.Text.Encoding.ASCII.GetBytes(salt);
            sharedSecret = sharedSecretKey;
        }

        /// <summary>
        /// Encrypt the given string using AES.  The string can be decrypted using 
        /// DecryptStringAES().  The sharedSecret parameters must match.
        /// </summary>
        /// <param name="unencryptedText">The text that should be encrypted</param>
        /// <returns>A string of encrypted text</returns>
        public string EncryptStringAES(string unencryptedText)
        {
            // Empty or null input gives "" without needing a secret, matching DecryptStringAES on
            // empty input.
            if (string.IsNullOrEmpty(unencryptedText))
                return "";
            if (string.IsNullOrEmpty(sharedSecret))
                throw new ArgumentNullException("sharedSecret");



            string outStr = null;                       // Encrypted string to return
            RijndaelManaged aesAlg = null;              // RijndaelManaged object used to encrypt the data.

            try
            {
                // generate the key from the shared secret and the salt
                Rfc2898DeriveBytes key = new Rfc2898DeriveBytes(sharedSecret, _salt);

                // Create a RijndaelManaged object
                aesAlg = new RijndaelManaged();
                // KeySize defaults to 256 bits, so 32 bytes are taken from the derivation; both
                // sides must derive the same way.
                aesAlg.Key = key.GetBytes(aesAlg.KeySize / 8);

                // Create an encryptor to perform the stream transform.
                ICryptoTransform encryptor = aesAlg.CreateEncryptor(aesAlg.Key, aesAlg.IV);

                // Create the streams used for encryption.
                using (MemoryStream msEncrypt = new MemoryStream())
                {
                    // prepend the IV
                    msEncrypt.Write(BitConverter.GetBytes(aesAlg.IV.Length), 0, sizeof(int));
                    // A fresh random IV is written for each call, so the same text encrypts
                    // differently each time; the reader needs this layout.
                    msEncrypt.Write(aesAlg.IV, 0, aesAlg.IV.Length);

                    using (CryptoStream csEncrypt = new CryptoStream(msEncrypt, encryptor, CryptoStreamMode.Write))
                    {
                        using (StreamWriter swEncrypt = new StreamWriter(csEncrypt))
                        {
                            //Write all data to the stream.
                            swEncrypt.Write(unencryptedText);
                        }
                    }

                    // Read after the CryptoStream is disposed, so the final padded block is
                    // already flushed into the buffer.
                    outStr = Convert.ToBase64String(msEncrypt.ToArray());
                }
            }
            finally
            {
                // Clear the RijndaelManaged object.
                if (aesAlg != null)
                    aesAlg.Clear();
            }

            // Return the encrypted bytes from the memory stream.
            return outStr;
        }

        /// <summary>
        /// Decrypt the given string.  Assumes the string was encrypted using 
        /// EncryptStringAES(), using an identical sharedSecret.
        /// </summary>
        /// <param name="encryptedText">The text to decrypt.</param>
        /// <returns>A decrypted string</returns>
        public string DecryptStringAES(string encryptedText)
        {
            if (string.IsNullOrEmpty(encryptedText))
                return "";
            if (string.IsNullOrEmpty(sharedSecret))
                throw new ArgumentNullException("sharedSecret");


            // Declare the RijndaelManaged object
            // used to decrypt the data.
            RijndaelManaged aesAlg = null;

            // Declare the string used to hold
            // the decrypted text.
            string plaintext = null;

            try
            {
                // generate the key from the shared secret and the salt
                Rfc2898DeriveBytes key = new Rfc2898DeriveBytes(sharedSecret, _salt);

                // Create the streams used for decryption.                
                byte[] bytes = Convert.FromBase64String(encryptedText);
                using (MemoryStream msDecrypt = new MemoryStream(bytes))
                {
                    // Create a RijndaelManaged object
                    // with the specified key and IV.
                    aesAlg = new RijndaelManaged();
                    // Must match the encrypt side exactly: same secret, same salt, same key size.
                    aesAlg.Key = key.GetBytes(aesAlg.KeySize / 8);
                    // Get the initialization vector from the encrypted stream
                    aesAlg.IV = ReadByteArray(msDecrypt);
                    // Create a decrytor to perform the stream transform.
                    ICryptoTransform decryptor = aesAlg.CreateDecryptor(aesAlg.Key, aesAlg.IV);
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
            // A wrong secret or damaged input throws here, usually a CryptographicException;
            // callers must catch it.
            return plaintext;
        }

        /// <summary>
        /// Read an array of bytes from a stream.
        /// </summary>
        /// <param name="s">The stream to read from</param>
        /// <returns>Array of bytes read from the stream</returns>
        private byte[] ReadByteArray(Stream s)
        {
            // The 4-byte little-endian length written by EncryptStringAES; for a 16-byte IV the
            // prefix is 16.
            byte[] rawLength = new byte[sizeof(int)];
            if (s.Read(rawLength, 0, rawLength.Length) != rawLength.Length)
            {
                throw new System.SystemException("Stream did not contain properly formatted byte array");
            }

            // A corrupt prefix can ask for a huge or negative size, which throws before any read.
            byte[] buffer = new byte[BitConverter.ToInt32(rawLength, 0)];
            if (s.Read(buffer, 0, buffer.Length) != buffer.Length)
            {
                throw new System.SystemException("Did not read byte array properly");
            }

            return buffer;
        }

        /// <summary>
        /// This method takes in a string as input, converts that string into an array of bytes
        /// and returns the converted string.
        /// </summary>
        /// <param name="valueIn">The string input.</param>
        internal string EncodeToBase64(string valueIn)
        {
            //A blank string has nothing to encode, return it here
            if (valueIn.Trim() == "")
            {
                return "";
            }

            //Turn string into its byte representation
            byte[] bytes = System.Text.Encoding.ASCII.GetBytes(valueIn);
            // The try guards only the Base64 step; a null input throws at the Trim above.
            try{

            //Write the ascii row as a base64 string
            return Convert.ToBase64String(bytes);
            }
            catch (Exception) {
                return "";
            }
        }

        /// <summary>
        ///  This method takes a string value , converts the string into a 
        ///  byte array, decodes the that string using the base64 method.
        /// </summary>
        /// <param name="valueIn">String value to be decoded</param>
        internal string DecodeFromBase64(string valueIn)
        {
            //If they did not encode the punctuation they gave us a blank string, return a blank string, otherwise the base64 encoder will try to parse it and fail
            if (valueIn.Trim() == "")
            {
                // Whitespace-only input is treated as empty; invalid Base64 also returns "" rather
                // than throwing.
                return "";
            }

            try
            {
                //Reverse the string given using Base64
                byte[] buffer = System.Convert.FromBase64String(valueIn);

                //Parse the string back from its byte equivalent
                return System.Text.Encoding.ASCII.GetString(buffer);
            }
            catch (Exception)
            {
                return "";
            }
        }
    }
}
