/*
 * Encrypts text to bytes and back with a Rijndael key and IV derived from this computer's name.
 * Bytes written by Encrypt decrypt correctly only where the same name is reported. Text is UTF-8
 * encoded, and the trust list stores its saved names through this class.
 */
using System;
using System.Security.Cryptography;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace GalroLia
{
    public class RADrvWizardCrypt
    {
        public RADrvWizardCrypt()
        {
        }

        public byte[] Encrypt(string plainText)
        {
            UTF8Encoding UTF8 = new UTF8Encoding();
            RijndaelManaged rm = new RijndaelManaged();

            string keyString = SystemInformation.ComputerName;
            keyString += SystemInformation.ComputerName;
            // The name is doubled and, if the result is under 32 chars, padded with fixed text.
            // For a name "PC01", the doubled "PC01PC01" has 8 chars, so it gets padded. The key is
            // then the first 32 chars, and the IV is chars 16 to 31 of those same 32.
            int l = keyString.Length;

            //Add some key characters and make it come to 32, if shorter
            if (l < 32)
                keyString += "Lorem ipsum dolor sit amet, consectetuer adipiscing elit";

            //Key is first 32 chars
            byte[] key = UTF8.GetBytes(keyString.ToCharArray(0, 32), 0, 32);
            //IV is 16 chars after 16th place
            byte[] IV = UTF8.GetBytes(keyString.ToCharArray(0, 32), 16, 16);

            ICryptoTransform encryptor = rm.CreateEncryptor(key, IV);

            MemoryStream stream = new MemoryStream();
            CryptoStream encrypt = new CryptoStream(stream, encryptor, CryptoStreamMode.Write);

            byte[] encryptArray;

            encryptArray = UTF8.GetBytes(plainText);

            encrypt.Write(encryptArray, 0, encryptArray.Length);
            // FlushFinalBlock writes the padded last block. Without it, the final bytes would
            // never reach the stream.
            encrypt.FlushFinalBlock();

            return stream.ToArray();
        }

        public string Decrypt(byte[] encrypted)
        {
            UTF8Encoding UTF8 = new UTF8Encoding();
            RijndaelManaged rm = new RijndaelManaged();

            string keyString = SystemInformation.ComputerName;
            keyString += SystemInformation.ComputerName;
            int l = keyString.Length;

            //Add some key characters and make it come to 32, if shorter
            if (l < 32)
                keyString += "Lorem ipsum dolor sit amet, consectetuer adipiscing elit";

            //Key is first 32 chars
            byte[] key = UTF8.GetBytes(keyString.ToCharArray(0, 32), 0, 32);
            //IV is 16 chars after 16th place
            byte[] IV = UTF8.GetBytes(keyString.ToCharArray(0, 32), 16, 16);

            ICryptoTransform decryptor = rm.CreateDecryptor(key, IV);

            MemoryStream stream = new MemoryStream(encrypted);
            CryptoStream decrypt = new CryptoStream(stream, decryptor, CryptoStreamMode.Read);

            // The buffer is sized to the ciphertext, which is at least as long as the plaintext.
            // Bytes past the decrypted text stay zero and come back as NUL characters at the end
            // of the string.
            byte[] decryptArray = new byte[encrypted.Length];
            decrypt.Read(decryptArray, 0, decryptArray.Length);

            return UTF8.GetString(decryptArray);
        }

        /// <summary>
        /// Round-trips a string containing non-ASCII characters and shows both versions in a
        /// message box.
        /// </summary>
        public void TestIt()
        {
            string inputString =
                "This Unicode string contains two characters with codes outside the traditional ASCII code range, Pi (Π) and Sigma (Σ).";

            byte[] cryptingBuffer;
            string resultString;

            cryptingBuffer = Encrypt(inputString);
            resultString = Decrypt(cryptingBuffer);

            MessageBox.Show(
                String.Format("Original:    {0}\n\nRound Trip:  {1}",
                inputString, resultString));
        }
    }
}
