/*
 * Provides TripleDES transforms from a key and IV set once in the static constructor, and wraps
 * file streams with them so that text is written encrypted and read back decrypted. CALoader uses
 * this reader and writer pair for its cache files. The file also holds EQBE, a fixed-size token
 * lookup table filled by EQBELoader.
 */
using System.IO;
using System.Security.Cryptography;

namespace CA 
{
  public class EncDec 
  {
    static byte [] key = new byte[24];
    static byte [] iv  = new byte[8];
    
    static EncDec()
    {
      for ( int i = 0; i < 24; i++ )     
        key[i] = (byte)('a'+i);

      for ( int i = 0; i < 8; i++ )
        iv[i] = (byte)('1'+i);
    }

    /// <summary>
    /// Each access creates a new provider and transform, so each stream gets its own instance.
    /// </summary>
    public static ICryptoTransform Encrypt
    {
      get
      {                
        TripleDES t = new TripleDESCryptoServiceProvider();
        return t.CreateEncryptor( key, iv );
      }
    }

    public static ICryptoTransform Decrypt 
    {
      get
      {      
        TripleDES t = new TripleDESCryptoServiceProvider();
        return t.CreateDecryptor( key, iv );
      }
    }
  }

  // TokenReMap is used to match the token of 
  // Intra-day Charts with the tokens
  // of Flip Charts.
  public class EQBE
  {
    /// <summary>
    /// Tokens must be 0 to 65535; an index outside that range throws, and an unmapped token returns
    /// 0.
    /// </summary>
    static int[] map = new int[65536];

    // Given an intraday chart know tokens,
    // return the corresponding FlipChart token.
    public static int MappedToken( int t )
    {
      return map[t];
    }
    
    public static void Map( int tbe, int teq )
    {
      map[tbe] = teq;
    }

  }

  public class CryptoStreamWriter
  {
    FileStream fstream;
    CryptoStream cstream;
    StreamWriter writer;

    public CryptoStreamWriter( string fname )
    {
      // FileMode.Create truncates an existing file, so callers must write the complete content.
      fstream = System.IO.File.Open( fname, FileMode.Create );

      cstream = new CryptoStream( fstream, EncDec.Encrypt, CryptoStreamMode.Write );

      writer = new StreamWriter( cstream );
    }

    public void Write( string data )
    {
      writer.Write( data );
    }

    /// <summary>
    /// Closing the writer first flushes the final encrypted block before the file closes.
    /// </summary>
    public void Close()
    {
      writer.Close();
      cstream.Close();
      fstream.Close();
    }
  }

  public class CryptoStreamReader
  {
    FileStream fstream;
    CryptoStream cstream;
    StreamReader reader;

    public CryptoStreamReader( string fname )
    {
      fstream = System.IO.File.Open( fname, FileMode.Open );

      cstream = new CryptoStream( fstream, EncDec.Decrypt, CryptoStreamMode.Read );

      reader = new StreamReader( cstream );
    }

    public string ReadLine()
    {
      return reader.ReadLine();
    }

    public string ReadToEnd()
    {
      return reader.ReadToEnd();
    }

    /// <summary>
    /// Removes one trailing "\r\n" before splitting, so "a\r\nb\r\n" gives ["a","b"]. Empty content
    /// gives one empty string, which the loaders skip.
    /// </summary>
    public string[] ReadAllLines()
    {
      string data = reader.ReadToEnd();
      int len = data.Length;
      if ( data.EndsWith( "\r\n" ))
        data = data.Substring( 0, len-2 );
      return data.Split( new string[1]{ "\r\n" }, System.StringSplitOptions.None  );
    }
      
    public void Close()
    {
      reader.Close();
      cstream.Close();
      fstream.Close();
    }
  }
}
