/*
 * Encrypts and decrypts strings with DES, using the fixed key and IV stored in the class. Text
 * goes from UTF-16 bytes through DES, and the encrypted bytes are carried as Base64.
 * GenerateKeyAndIV builds a fresh key and IV and returns them as Base64 strings.
 */
using System;
using System.Text;
using System.IO;
using System.Security.Cryptography;

namespace VelleRa.BLL.Tools
{
  public static class Cypher
  {
    private static byte[] _key = { 0xDD, 0x2F, 0x9F, 0x29, 0x2D, 0x4B, 0x0D, 0xB3 };
    private static byte[] _iv = { 0xA2, 0x4D, 0xC1, 0xBC, 0xD1, 0xCF, 0x71, 0x7C };

    /// <summary>
    /// Decrypt reverses this only with the same key, IV and Unicode encoding.
    /// </summary>
    static public string Encrypt(string text)
    {
      // Encode the text:
      byte[] textBytes = System.Text.Encoding.Unicode.GetBytes(text);

      // Create encrypted stream:
      MemoryStream ms = new MemoryStream();
      DESCryptoServiceProvider dESProvider = new DESCryptoServiceProvider();
      ICryptoTransform dESencrypt = dESProvider.CreateEncryptor(_key, _iv);
      CryptoStream encStream = new CryptoStream(ms, dESencrypt, CryptoStreamMode.Write);

      // Write the data and make it do the encryption 
      encStream.Write(textBytes, 0, textBytes.Length);
      // Writes the last padded block; without it the final bytes would be missing from the stream.
      encStream.FlushFinalBlock();

      // Return the encrypted buffer
      return Convert.ToBase64String(ms.ToArray());
    }

    static public string Decrypt(string text)
    {
      // Throws FormatException when the input is not valid Base64.
      byte[] textBytes = Convert.FromBase64String(text);

      // Create a decrypted stream 
      DESCryptoServiceProvider dESProvider = new DESCryptoServiceProvider();
      MemoryStream ms = new MemoryStream(textBytes);

      ICryptoTransform dESdecrypt = dESProvider.CreateDecryptor(_key, _iv);
      CryptoStream decStream = new CryptoStream(ms, dESdecrypt, CryptoStreamMode.Read);

      // Get the result back 
      StreamReader sReader = new StreamReader(decStream, System.Text.Encoding.Unicode);
      // Reads the whole decrypted stream as UTF-16 text, matching the encoding used in Encrypt.
      return sReader.ReadToEnd();
    }

    /// <summary>
    /// The new values are not stored in _key or _iv; they are only returned to the caller.
    /// </summary>
    static public CypherKeys GenerateKeyAndIV()
    {
      DESCryptoServiceProvider dESProvider = new DESCryptoServiceProvider();
      dESProvider.GenerateKey();
      dESProvider.GenerateIV();

      CypherKeys cypherKeys = new CypherKeys();
      cypherKeys.Key = Convert.ToBase64String(dESProvider.Key);
      cypherKeys.IV = Convert.ToBase64String(dESProvider.IV);
      return cypherKeys;
    }
  }
}
