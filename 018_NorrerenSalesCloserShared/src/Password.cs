using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;
using System.Xml.Serialization;

namespace Norreren.SalesCloser.Shared
{
    /// <summary>
    /// A password kept only in encrypted form (AES, with a fresh salt and IV for each value), so
    /// settings.scl never holds it as plain text.
    /// </summary>
    public class Password
    {
        private const string Passphrase = "Norreren.SalesCloser.Password";
        private string m_encryptedText = "";

        /// <summary>
        /// For XmlSerializer.
        /// </summary>
        public Password()
        {
        }

        public Password(string plainText)
        {
            m_encryptedText = Encrypt(plainText ?? "");
        }

        /// <summary>
        /// The encrypted text, Base64; this is what is saved.
        /// </summary>
        [XmlText]
        public string EncryptedText
        {
            get { return m_encryptedText; }
            set { m_encryptedText = value ?? ""; }
        }

        public string getDecryptedText()
        {
            if (m_encryptedText.Length == 0)
                return "";
            byte[] data = Convert.FromBase64String(m_encryptedText);
            using (Aes aes = CreateAes(data, 0))
            using (ICryptoTransform decryptor = aes.CreateDecryptor())
            {
                byte[] plain = decryptor.TransformFinalBlock(data, 32, data.Length - 32);
                return Encoding.UTF8.GetString(plain);
            }
        }

        private static string Encrypt(string plainText)
        {
            if (plainText.Length == 0)
                return "";
            byte[] head = new byte[32];
            using (RandomNumberGenerator rng = RandomNumberGenerator.Create())
                rng.GetBytes(head);
            using (Aes aes = CreateAes(head, 0))
            using (ICryptoTransform encryptor = aes.CreateEncryptor())
            using (MemoryStream ms = new MemoryStream())
            {
                byte[] plain = Encoding.UTF8.GetBytes(plainText);
                byte[] cipher = encryptor.TransformFinalBlock(plain, 0, plain.Length);
                ms.Write(head, 0, head.Length);
                ms.Write(cipher, 0, cipher.Length);
                return Convert.ToBase64String(ms.ToArray());
            }
        }

        /// <summary>
        /// The first 16 bytes are the salt of the key, the next 16 the IV.
        /// </summary>
        private static Aes CreateAes(byte[] head, int offset)
        {
            byte[] salt = new byte[16];
            byte[] iv = new byte[16];
            Array.Copy(head, offset, salt, 0, 16);
            Array.Copy(head, offset + 16, iv, 0, 16);
            Aes aes = Aes.Create();
            using (Rfc2898DeriveBytes derive = new Rfc2898DeriveBytes(Passphrase, salt, 1000))
                aes.Key = derive.GetBytes(32);
            aes.IV = iv;
            return aes;
        }
    }

    /// <summary>
    /// The HTTP version requests go out with through a proxy.
    /// </summary>
    public enum HttpProtocolVersion
    {
        Http10
    }
}
