/*
 * Removes every occurrence of the string returned by j.bu.uoj(23108) from the input text.
 */
using System;
using System.Security.Cryptography;

namespace TeldaFen.Grid
{
    public class Encryption
    {

        public static string StripNullCharacters(string c)
        {
            return c.Replace(j.bu.uoj(23108), "");
        }
    }
}
