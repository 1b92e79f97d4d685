/*
 * Compresses and decompresses byte arrays with deflate through a single instance that is created
 * when the class initialises and reached by getInstance. compressBytes writes two header bytes
 * ahead of the deflate output, and decompressBytes expects that two-byte prefix and skips it
 * before inflating.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.IO;
using System.IO.Compression;

namespace OMSMessagingAPI.Util
{
    internal class ZipUtility
    {
        private static ZipUtility compressionUtility = new ZipUtility();
        private ZipUtility()
        {
        }
        public static ZipUtility getInstance()
        {
            return compressionUtility;
        }

        //------------------------------Compresses the bytes through the DeflateStream object.     
        public byte[] compressBytes(byte[] bytes)
        {
            byte[] cByte = null;
            try
            {
                MemoryStream cMemoryStream = new MemoryStream();
                // The two-byte zlib header goes first, as the OMS server writes it and
                // decompressBytes skips it.
                cMemoryStream.WriteByte(0x78);
                cMemoryStream.WriteByte(0x9C);
                DeflateStream cDeflateStream;
                cDeflateStream = new DeflateStream(cMemoryStream, CompressionMode.Compress);
                cDeflateStream.Write(bytes, 0, bytes.Length);                
                cDeflateStream.Flush();
                // Closing before ToArray makes the deflate stream write its final block; ToArray
                // still works after the MemoryStream is closed.
                cDeflateStream.Close();
                cByte = cMemoryStream.ToArray();
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return cByte;
        }

        //------------------------------Deompresses the bytes through the DeflateStream object.
        public byte[] decompressBytes(byte[] zippedbytes)
        {
            byte[] thebytes;
            byte[] tempbytes = new byte[256];
            List<byte[]> sList = new List<byte[]>();
            int dBCount = 0;
            int tSize = 0;
            try
            {
                MemoryStream ms = new MemoryStream(zippedbytes);
                DeflateStream ds = new DeflateStream(ms, CompressionMode.Decompress);
                StreamReader stream = new StreamReader(ds, System.Text.Encoding.ASCII, false);
                // These two reads must come before the first ds.Read: they move the underlying
                // stream past the header so inflation starts at the third byte. The values read
                // are not checked.
                int dchar = ms.ReadByte();
                int eChar = ms.ReadByte();
                while ((dBCount = ds.Read(tempbytes, 0, 256)) > 0)
                {
                    // A full buffer is kept as is and a new one allocated so the next read does
                    // not overwrite it; a short read is copied into an array of exact length.
                    if (dBCount == 256)
                    {
                        sList.Add(tempbytes);
                        tempbytes = new byte[256];
                    }
                    else
                    {
                        byte[] tbyte = new byte[dBCount];
                        Array.Copy(tempbytes, 0, tbyte, 0, dBCount);
                        sList.Add(tbyte);
                    }
                    tSize = tSize + dBCount;
                }
                // Example: reads of 256, 256 and 88 bytes give tSize 600, and the chunks land at
                // offsets 0, 256 and 512.
                thebytes = new byte[tSize];
                dBCount = 0;
                foreach (byte[] bp in sList)
                {
                    Array.Copy(bp, 0, thebytes, dBCount, bp.Length);
                    dBCount = dBCount + bp.Length;
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return thebytes;
        }
    }
}
