/*
 * Implements stop-bit encoding: integers are split into 7-bit groups, most significant first, and
 * the last byte of each field carries the 0x80 flag. Encoding appends to the private buffData
 * stream, and flushBuffer copies everything written so far into a caller's stream. Decoding reads
 * from the stream given to the constructor, so a decoder must be built with that constructor.
 * Decimals travel as integers scaled by a power of ten, and the Unicode form is a length prefix
 * followed by raw bytes with no stop bit.
 */
using System;
using System.IO;
using FEAPI;

namespace FEAPI
{
    /// <summary>
    /// This class performs generic encoding/decoding of image data
    /// The encoding/decoding done is implementation specific
    /// The user applications would not have to override this class
    /// It should only generate/populate image data row object
    /// </summary>
    public class FASTEncodeDecode
    {

        /// <summary>
        /// Source for every decode call; null when the parameterless constructor is used.
        /// </summary>
        private MemoryStream input;
        /// <summary>
        /// Accumulates encoded output; nothing here clears it.
        /// </summary>
        private MemoryStream buffData = new MemoryStream();
        private byte[] readBuffer = new byte[32];

        public FASTEncodeDecode(MemoryStream input)
        {
            this.input = input;
        }
        public FASTEncodeDecode()
        {

        }


        public void FASTStartEncode()
        {

        }

        public void FASTEndEncode()
        {
            buffData.Flush();
        }
        /// <summary>findout number of bytes to encode signed value
        /// </summary>
        /// <param name="value">data whos size needs to be determined</param>
        /// <returns></returns>
        private int signedToBytes(long value)
        {
            // Each byte holds 7 bits and the top payload bit is the sign, so n bytes cover
            // -2^(7n-1) up to 2^(7n-1)-1: one byte spans -64..63, two bytes -8192..8191. For
            // example 100 and -65 both need 2 bytes.
            if (value < 0)
            {
                if (value >= -64L)
                {
                    return 1;
                }
                if (value >= -8192L)
                {
                    return 2;
                }
                if (value >= -1048576L)
                {
                    return 3;
                }
                if (value >= -134217728L)
                {
                    return 4;
                }
                if (value >= -17179869184L)
                {
                    return 5;
                }
                if (value >= -2199023255552L)
                {
                    return 6;
                }
                if (value >= -281474976710656L)
                {
                    return 7;
                }
                if (value >= -36028797018963968L)
                {
                    return 8;
                }
                if (value >= -4611686018427387904L)
                {
                    return 9;
                }
                return 10;
            }
            if (value < 64)
            {
                return 1;
            }
            if (value < 8192)
            {
                return 2;
            }
            if (value < 0x100000L)
            {
                return 3;
            }
            if (value < 0x8000000L)
            {
                return 4;
            }
            if (value < 0x400000000L)
            {
                return 5;
            }
            if (value < 0x20000000000L)
            {
                return 6;
            }
            if (value < 0x1000000000000L)
            {
                return 7;
            }
            if (value < 0x80000000000000L)
            {
                return 8;
            }
            if (value < 0x4000000000000000L)
            {
                return 9;
            }
            return 10;
        }

        private int unsignedToBytes(long value)
        {
            // Without a sign bit, n bytes cover 0..2^(7n)-1, so 127 takes 1 byte and 128 takes 2;
            // encodeUnsignedInteger rejects negatives before calling this.
            if (value < 128)
            {
                return 1;
            }
            if (value < 16384)
            {
                return 2;
            }
            if (value < 0x200000L)
            {
                return 3;
            }
            if (value < 0x10000000L)
            {
                return 4;
            }
            if (value < 0x800000000L)
            {
                return 5;
            }
            if (value < 0x40000000000L)
            {
                return 6;
            }
            if (value < 0x2000000000000L)
            {
                return 7;
            }
            if (value < 0x100000000000000L)
            {
                return 8;
            }
            if (value <= 0x7fffffffffffffffL)
            {
                return 9;
            }
            return 10;
        }


        private int encodeInteger(long data, int size)
        {
            // A size outside 1..10 writes nothing but is still returned.
            if (size >= 1 && size <= 10)
            {
                // Higher groups are written first with the stop bit clear; shifting a negative
                // long is arithmetic, so its leading group keeps the sign in bit 6. For 300 with
                // size 2: 300>>7 = 2 gives 0x02, then 300&0x7f = 44 gives 0xAC.
                for (int shift = (size - 1) * 7; shift > 0; shift -= 7)
                {
                    buffData.WriteByte((byte)((data >> shift) & 0x7fL));
                }
                buffData.WriteByte((byte)((data & 0x7f) | 0x80));
            }
            return size;
        }
        public int encodeString(byte[] data, int offset)
        {
            int length = data.Length;
            int index;
            // Trailing zero bytes are trimmed first, so {0x41,0x42,0,0} from offset 0 is written
            // as 0x41, 0xC2 and 2 is returned.
            for (index = length - 1; index >= 0; index--)
            {
                if (data[index] != 0)
                {
                    break;
                }
                length--;
            }

            for (index = offset; index < length - 1; index++)
            {
                buffData.WriteByte((byte)data[index]);
            }
            // After the loop, index points at the last kept byte, which gets the stop bit; when
            // every byte is zero and offset is 0, a single 0x80 is written and 0 is returned.
            buffData.WriteByte((byte)(data[index] | 0x80));
            return length - offset;
        }
        public int encodeUnicode(byte[] data, int offset)
        {
            int length = data.Length;
            // The prefix is the full array length even when offset skips leading bytes, and the
            // bytes carry no stop bit, so the decoder relies on that prefix to know where the
            // field ends.
            encodeUnsignedInteger(length);
            for (int index = offset; index < length; index++)
            {
                buffData.WriteByte((byte)data[index]);
            }
            return length - offset;
        }

        public int encodeUnsignedInteger(long value)
        {
            if (value < 0)
                throw new Exception("Cannot encode a negative value as an unsigned integer");
            return encodeInteger(value, unsignedToBytes(value));
        }

        public int encodeSignedInteger(long value)
        {
            return encodeInteger(value, signedToBytes(value));
        }

        /// <summary>
        /// Scales by 10 to the power of precision and rounds to the nearest integer. For example,
        /// 1.2345 with precision 2 is sent as 123, and 2450.45 (2450.4499... as a double) as 245045.
        /// </summary>
        public int encodeSignedDecimal(double value, int precision)
        {
            return encodeSignedInteger((long)Math.Round(value * Math.Pow(10, precision)));
        }

        public int encodeUnsignedDecimal(double value, int precision)
        {
            long integerValue = (long)Math.Round(value * Math.Pow(10, precision));
            return encodeUnsignedInteger(integerValue);
        }

        public int decodeString(byte[] buf)
        {
            // Decoding starts at index 0 of buf; a field longer than buf.Length bytes gives a
            // negative count and is reported as an exception.
            int bytesRead = decodeBytes(buf, buf.Length, 0, input);

            if (bytesRead < 0)
                throw new Exception("ArrayIndexOutOfBounds");

            return bytesRead;
        }

        protected static int decodeBytes(byte[] buf, int size, int offset, System.IO.Stream input)
        {
            do
            {

                // When a stop-bit byte is seen, returns the number of bytes stored, with that flag
                // cleared. If size bytes are stored without one, returns minus the count so the
                // caller can grow the buffer and resume at that offset. End of stream throws.
                int temp = input.ReadByte();

                if (temp == -1)
                    throw new Exception("Endof Stream");

                if (temp >= 0x80)
                {
                    temp = temp & 0x7f;
                    buf[offset] = (byte)temp;
                    ++offset;
                    return offset;
                }

                buf[offset] = (byte)temp;
                ++offset;

            } while (offset != size);

            return -offset;
        }


        public int decodeUnicode(byte[] buf)
        {
            // Reads the unsigned length prefix, then exactly that many raw bytes.
            int length = (int)decodeUnsignedInteger();
            int bytesRead = decodeByteUnicode(buf, buf.Length, 0, length, input);
            if (bytesRead < 0)
                throw new Exception("ArrayIndexOutOfBounds");
            return bytesRead;
        }

        private static int decodeByteUnicode(byte[] buf, int size, int offset, int length, System.IO.Stream input)
        {
            while (offset < length)
            {
                int temp = input.ReadByte();

                if (temp == -1)
                    throw new Exception("Endof Stream");

                if (offset > length)
                {
                    buf[offset] = (byte)temp;
                    ++offset;
                    break;
                }

                buf[offset] = (byte)temp;
                ++offset;
                // Checked after each store, so buf must be longer than the decoded length; filling
                // it returns minus the count, which decodeUnicode turns into an exception.
                if (offset == size)
                {
                    return -offset;
                }
            }
            return offset;
        }

        public long decodeSignedInteger()
        {
            return decodeInteger(true);
        }

        public long decodeUnsignedInteger()
        {
            return decodeInteger(false);
        }
    

        public double decodeSignedDecimal(int precision)
        {
            // Reverses the scaling: 123 with precision 2 becomes 1.23, within double rounding.
            double dblVal = decodeSignedInteger();
            dblVal /= Math.Pow(10, precision);
            return dblVal;

        }

        protected long decodeInteger(bool signed)
        {
            byte[] buf = new byte[10];
            int size = 0;
            do
            {
                // The first pass starts at 0. After an overflow, -size is the number of bytes
                // already read, which becomes both the copy length and the resume offset for the
                // doubled buffer.
                size = decodeBytes(buf, buf.Length, -size, input);
                if (size < 0)
                {
                    buf = increaseBuffer(buf, -size);
                }
            } while (size < 0);

            /* Handling special case of -1 */
            long sign = (((buf[0] >> 6) & (signed ? 1 : 0))&0xff);

            // For signed reads, bit 6 of the first group is the sign; turning it into -1 sets
            // every bit, so the shifts below sign-extend. Byte 0xFF decodes to -1: buf[0] is 0x7F,
            // the start is -1, and (-1<<7)|0x7F = -1.
            if (sign != 0)
                sign = -sign;

            // Groups are folded most significant first: unsigned 0x02,0xAC gives 2, then (2<<7)|44
            // = 300.
            for (int index = 0; index < size; ++index)
            {
                sign = (((sign << 7)) | buf[index]);
            }
            return sign;

        }


        public double decodeUnsignedDecimal(int precision)
        {
            double dblVal = decodeUnsignedInteger();
            double returnVal = dblVal / Math.Pow(10, precision);

            return returnVal;
        }

        private static byte[] increaseBuffer(byte[] source, int length)
        {
            // Doubles the capacity and keeps the first length bytes already decoded.
            byte[] buf = new byte[source.Length * 2];
            Array.Copy(source, 0, buf, 0, length);
            return buf;
        }

        public void flushBuffer(MemoryStream ou)
        {
            // Copies the whole accumulated buffer. Flush on a MemoryStream leaves its contents and
            // position unchanged, so a later call copies these bytes again along with any new
            // ones.
            byte[] temp = buffData.ToArray();
            ou.Write(temp, 0, temp.Length);
            buffData.Flush();

        }
    }
}
