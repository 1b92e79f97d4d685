/*
 * Encodes and decodes fields using stop-bit encoding: each byte carries seven data bits, and a
 * field's last byte has its high bit (0x80) set. Encoders append to the internal buffData, which
 * flushBuffer copies into a caller's stream and then empties. Decoders read from the MemoryStream
 * given to the constructor, so an instance built with the parameterless constructor has no input
 * to decode. Integers, decimals (a mantissa followed by a scale), fixed-point numerics scaled by
 * 1000000, booleans, stop-bit strings and length-prefixed byte or Unicode fields are all built on
 * these primitives.
 */
using System;
using System.Linq;
using System.Text;
using System.IO;

namespace OMSMessagingAPI.Util.FastFixEncodeDecode
{
	public class FASTEncodeDecode
	{
		private int msgSize;
		private MemoryStream input;
		private MemoryStream buffData = new MemoryStream();
		private byte[] readBuffer = new byte[32];
		private System.Text.UTF8Encoding uEncode = new System.Text.UTF8Encoding();

		/// <summary>
		/// Supplies the text encoding for encodeUnicode and decodeUnicode, so the encoding and
		/// decoding sides must share the same configuration.
		/// </summary>
		private OMSConfig omsConfig = OMSConfig.getInstance();
		public FASTEncodeDecode(MemoryStream input)
		{
			this.input = input;
		}
		public FASTEncodeDecode()
		{
			msgSize = 0;
		}
		/// <summary>
		/// These only reset msgSize. Neither one clears buffData; flushBuffer empties it.
		/// </summary>
		public void FASTStartEncode()
		{
			msgSize = 0;
		}

		public void FASTEndEncode()
		{
			msgSize = 0;
			buffData.Flush();
		}

		//signed integer byte size
		private int signedToBytes(long value)
		{
			if (value < 0)
			{
				if (value >= -64)
				{
					return 1;
				}
				if (value >= -8192)
				{
					return 2;
				}

				if (value >= -1048576)
				{
					return 3;
				}

				if (value >= -134217728)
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
			}
			else
			{
				if (value < 64)
				{
					return 1;
				}
				if (value < 8192)
				{
					return 2;
				}
				if (value < 1048576)
				{
					return 3;
				}
				if (value < 134217728)
				{
					return 4;
				}
				if (value < 17179869184L)
				{
					return 5;
				}
				if (value < 2199023255552L)
				{
					return 6;
				}
				if (value < 281474976710656L)
				{
					return 7;
				}
				if (value < 36028797018963968L)
				{
					return 8;
				}
				if (value < 4611686018427387904L)
				{
					return 9;
				}

			}
			return 10;
		}

		//unsigned integer byte size
		private int unsignedToBytes(long value)
		{
			if (value < 128)
			{
				return 1;
			}
			if (value < 16384)
			{
				return 2;
			}
			if (value < 2097152)
			{	
				return 3;
			}
			if (value < 268435456)
			{
				return 4;
			}
			if (value < 34359738368L)
			{
				return 5;
			}
			if (value < 4398046511104L)
			{
				return 6;
			}
			if (value < 562949953421312L)
			{
				return 7;
			}
			if (value < 72057594037927936L)
			{
				return 8;
			}

			if (value <= long.MaxValue)
			{
				return 9;
			}
			return 10;
		}

		//encodes
		private int encodeInteger(long data, int size)
		{
			if (size < 1 || size > 10)
			{
				return size;
			}
			if (size >= 10)
				buffData.WriteByte((byte)((data >> 63) & 0x7f));
			if (size >= 9)
				buffData.WriteByte((byte)((data >> 56) & 0x7f));
			if (size >= 8)
				buffData.WriteByte((byte)((data >> 49) & 0x7f));
			if (size >= 7)
				buffData.WriteByte((byte)((data >> 42) & 0x7f));
			if (size >= 6)
				buffData.WriteByte((byte)((data >> 35) & 0x7f));
			if (size >= 5)
				buffData.WriteByte((byte)((data >> 28) & 0x7f));
			if (size >= 4)
				buffData.WriteByte((byte)((data >> 21) & 0x7f));
			if (size >= 3)
				buffData.WriteByte((byte)((data >> 14) & 0x7f));
			if (size >= 2)
				buffData.WriteByte((byte)((data >> 7) & 0x7f));
			buffData.WriteByte((byte)((data | 128) & 0xff));
			return size;
		}

		/// <summary>
		/// Drops trailing zero bytes first. It then writes the bytes from offset up to the last
		/// kept byte, ORing 0x80 into the final one, and returns the count from offset. For
		/// example, {0x41,0x42,0,0} with offset 0 writes 0x41 then 0xC2 and returns 2. Since the
		/// decoder stops at any byte of 0x80 or above, earlier bytes must be below 0x80.
		/// </summary>
		public int encodeString(byte[] data, int offset)
		{
			int size = data.Length;
			for (int i = size - 1; i >= 0; i--)
			{
				if (data[i] != 0)
				{
					break;
				}
				size--;
			}
			
			int i1=offset	;
			while (i1 < size - 1)
			{
				buffData.WriteByte(data[i1]);
				i1++;
			}
			buffData.WriteByte((byte)(data[i1] | 128));
			return (size - offset);
		}

		public int encodeUnsignedInteger(long value)
		{
			// Rejects negatives before sizing, because unsignedToBytes would report 1 byte for any
			// negative value.
			if (value < 0)
			{
				throw new System.Exception("Cannot encode a negative value as an unsigned integer");
			}

			int size = unsignedToBytes(value);
			return encodeInteger(value, size);
		}

		public int encodeSignedInteger(long value)
		{
			int size = signedToBytes(value);
			return encodeInteger(value, size);
		}

		/// <summary>
		/// Finds the smallest power-of-ten scale at which the value survives truncation to long and
		/// division back. It then writes the scaled mantissa as a signed integer, followed by the
		/// scale as an unsigned one. For example, with 12.5, scale 0 gives 12, which is not 12.5;
		/// scale 1 gives 125/10 = 12.5. So 125 (2 bytes) and 1 (1 byte) are written and 3 is
		/// returned.
		/// </summary>
		public int encodeSignedDecimal(double value)
		{
			int scale = 0;

			while (value != (long)(value * System.Math.Pow(10, scale)) / System.Math.Pow(10, scale))
			{
				scale++;
			}
			value = value * System.Math.Pow(10, scale);
			return encodeSignedInteger((long)value) + encodeUnsignedInteger(scale);
		}

		/// <summary>
		/// Uses the same scale search as the signed form, but the mantissa is written unsigned, so
		/// a negative value throws from encodeUnsignedInteger.
		/// </summary>
		public int encodeUnsignedDecimal(double value)
		{
			int scale = 0;
			while (value != (long)(value * System.Math.Pow(10, scale)) / System.Math.Pow(10, scale))
			{
				scale++;
			}
			value = value * System.Math.Pow(10, scale);
			return encodeUnsignedInteger((long)value) + encodeUnsignedInteger(scale);
		}

		/// <summary>
		/// Written as unsigned 1 or 0; decodeBoolean treats only 1 as true.
		/// </summary>
		public int encodeBoolean(bool value)
		{
			if (value)
			{
				return encodeUnsignedInteger(1);
			}
			return encodeUnsignedInteger(0);
		}

		#region Unicode

		/// <summary>
		/// Writes the byte length as an unsigned integer, then the encoded bytes raw, with no stop
		/// bits. The return value counts only the payload, not the length prefix.
		/// </summary>
		public int encodeUnicode(string data)
		{
			byte[] bytes = omsConfig.getUnicodeEncoding().GetBytes(data);
			int size = bytes.Length;
			encodeUnsignedInteger(size);
			buffData.Write(bytes, 0, size);
			return size;
		}

		/// <summary>
		/// Same layout as encodeUnicode: a length prefix, then raw bytes, returning the payload
		/// length.
		/// </summary>
		public int encodeBytes(byte[] data)
		{
			int size = data.Length;
			encodeUnsignedInteger(size);
			buffData.Write(data, 0, size);
			return size;
			
		}
		#endregion


		//decodes
		public int decodeString(byte[] buf)
		{
			int offset = decodeBytes(buf, buf.Length, 0, input);
			if (offset >= 0)
			{
				return offset;
			}
			else
			{
				byte[] skip = new byte[1];
				while (decodeBytes(skip, 1, 0, input) < 0)
				{
				}
				return -offset;
			}
		}

		/// <summary>
		/// Stores bytes from offset until one has the 0x80 bit, which is stored with that bit
		/// cleared. It returns the new offset when a stop byte is found, or minus the offset when
		/// size is reached first, so callers tell a complete field from a full buffer by the sign.
		/// Reading past the end of the stream throws.
		/// </summary>
		protected static int decodeBytes(byte[] buf, int size, int offset,System.IO.Stream input)
		{
			int i;
			do
			{
				i = input.ReadByte();
				if (i == -1)
				{
					throw new System.Exception("Endof Stream");
					
				}
				if (i >= 128)
				{
					i &= 0x7f;
					buf[offset] = (byte)i;
					offset++;
					return offset;
				}
				buf[offset] = (byte) i;
				offset++;
			} while (offset != size);
			return - (offset);
		}

		#region Unicode

		/// <summary>
		/// Reads the length prefix written by encodeUnicode and checks it with decodedLength. It
		/// then reads exactly that many raw bytes and turns them into text with the configured
		/// encoding.
		/// </summary>
		public string decodeUnicode()
		{
			int l = decodedLength(decodeUnsignedInteger());
			byte[] bytes = new byte[l];
			int count = decodeByteUnicode(bytes, bytes.Length, 0, l, input);
			if (count < 0)
			{
				throw new System.IndexOutOfRangeException();
			}
			return omsConfig.getUnicodeEncoding().GetString(bytes);
		}

		/// <summary>
		/// Reads raw bytes with no stop-bit handling. It returns the count once the byte at
		/// position length-1 is stored, or minus the offset if size is reached first. When offset
		/// already equals size, as with a length of 0, it returns at once without reading.
		/// </summary>
		public static int decodeByteUnicode(byte[] buf, int size, int offset, int length, MemoryStream input)
		{
			int i;
			if (offset >= size)
			{
				return offset;
			}
			do
			{
				i = input.ReadByte();
				if (i == -1)
				{
					throw new System.Exception("Endof Stream");
				}
				if (offset >= (length - 1))
				{
					buf[offset] = (byte)i;
					offset++;
					return offset;
				}
				buf[offset] = (byte)i;
				offset++;
			} while (offset != size);
			return - (offset);
		}
        #endregion

        public long decodeSignedInteger() 
		{
			return decodeInteger(true);
		}

		public long decodeUnsignedInteger()
		{
			return decodeInteger(false);
		}
		/// <summary>
		/// Gathers the stop-bit bytes, doubling the buffer and resuming whenever ten are not
		/// enough, then folds each 7-bit group in, highest first. For example, stored groups 2 and
		/// 0x2C give (2&lt;&lt;7)|44 = 300. For signed reads, bit 6 of the first group seeds the
		/// result with -1 so the shifts sign-extend; a single 0xFF byte decodes to -1.
		/// </summary>
		protected long decodeInteger(bool signed)
		{
			byte[] buf = new byte[10];
			int count = 0;
			do
			{
				count = decodeBytes(buf, buf.Length, - (count), input);
				if (count < 0)
				{
					buf = increaseBuffer(buf, - (count));
				}
			} while (count < 0);

			long l = ((buf[0] >> 6) & (signed ? 1 : 0));
			if (l != 0)
			{
				l = -l;
			}
			for (int i = 0; i < count; i++)
			{
				l = (l << 7) | buf[i];
			}
			return l;
		}

		/// <summary>
		/// Reads exactly size raw bytes with no stop-bit check and returns size. A stream that ends
		/// early throws.
		/// </summary>
		protected static int decodeBytes(byte[] buf, int size, MemoryStream input)
		{
			int i;
			int offset = 0;
			while (offset != size)
			{
				i = input.ReadByte();
				if (i == -1)
				{
					throw new System.Exception("Endof Stream");
				}
				buf[offset] = (byte)i;
				offset++;
			}
			return offset;
		}
		/// <summary>
		/// Reads a length prefix, checks it against the remaining input, then reads that many raw
		/// bytes, matching encodeBytes.
		/// </summary>
		public byte[] decodeBytes()
		{
			int count;
			int length = decodedLength(decodeUnsignedInteger());
			byte[] bytes = new byte[length];
			count = decodeBytes(bytes, length, input);
			if (count < 0)
			{
				throw new System.IndexOutOfRangeException();
			}
			return bytes;
		}

		/// <summary>
		/// Reads the mantissa, then the scale, in the order encodeUnsignedDecimal writes them; for
		/// example, 125 and 1 decode to 12.5.
		/// </summary>
		public double decodeUnsignedDecimal() 
		{
			double result = decodeUnsignedInteger();
			long scale = decodeUnsignedInteger();
			result /= System.Math.Pow(10, scale);
			return result;
		}

		public double decodeSignedDecimal()
		{
			double result = decodeSignedInteger();
			long scale = decodeUnsignedInteger();
			result /= System.Math.Pow(10, scale);
			return result;
		}

		/// <summary>
		/// Fixed point with six decimal places. The double goes through its string form into a
		/// decimal, is multiplied by 1000000 and is rounded to a long by Convert.ToInt64; for
		/// example, 12.5 becomes 12500000. Digits past the sixth decimal place are rounded away.
		/// </summary>
		public int encodeSignedNumeric(double value)
		{
			decimal tempDouble = Decimal.Parse(value.ToString(), System.Globalization.NumberStyles.Float);
			decimal tempPrecision=new decimal(1000000);
			return encodeSignedInteger(Convert.ToInt64((tempDouble * tempPrecision)));

		}

		/// <summary>
		/// Same as the signed form, except the string is parsed with default number styles and the
		/// result is written unsigned, so a negative value throws.
		/// </summary>
		public int encodeUnsignedNumeric(double value) 
		{
			decimal tempDouble = Decimal.Parse(value.ToString());
			decimal tempPrecision = new decimal(1000000);
			return encodeUnsignedInteger(Convert.ToInt64((tempDouble * tempPrecision)));
		}

		/// <summary>
		/// Dividing by 1000000 undoes the scaling applied by the numeric encoders.
		/// </summary>
		public double decodeUnsignedNumeric()
		{
			double result = decodeUnsignedInteger();
			result /= 1000000.0;
			return result;
		}

		public double decodeSignedNumeric()
		{
			double result = decodeSignedInteger();
			result /= 1000000.0;
			return result;
		}

		public bool decodeBoolean()
		{
			if (decodeUnsignedInteger() == 1)
			{
				return true;
			}
			return false;
		}


		/// <summary>
		/// Rejects a negative length, or one larger than the bytes left in input, so a corrupt
		/// prefix throws before any buffer is allocated.
		/// </summary>
		private int decodedLength(long length)
		{
			if (length < 0 || length > input.Length - input.Position)
			{
				throw new System.Exception("Endof Stream");
			}
			return (int)length;
		}

		/// <summary>
		/// Doubles the capacity and keeps the first length bytes, so decodeInteger can resume at
		/// that offset.
		/// </summary>
		private static byte[] increaseBuffer(byte[] source, int length)
		{
			byte[] t = new byte[source.Length * 2];
			Array.Copy(source, 0, t, 0, length);
			return t;
		}

		/// <summary>
		/// Copies the accumulated bytes out, then empties the buffer for the next message.
		/// </summary>
		public void flushBuffer(System.IO.MemoryStream ou)
		{
			byte[] data = buffData.ToArray();
			ou.Write(data, 0, data.Length);
			
			buffData.Flush();
			// Truncating to zero also moves the write position back to the start, so the next
			// field is written at the beginning.
			buffData.SetLength(0);
		}
	}
}
