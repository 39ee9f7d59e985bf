using System;
using System.IO;
using System.Text;

namespace LogViewer
{
	/// <summary>
	/// Reads the values of a binary log. All numbers are little-endian:
	///   Int32, UInt32    4 bytes; Int64 8 bytes.
	///   raw UInt32       4 bytes kept in the order stored (an IPv4 address, network order).
	///   byte array       Int32 count, then the bytes.
	///   string           Int32 count of UTF-16 code units, then the units (UTF-16LE). In logs of
	///                    runtime version 1 (IsOldVersion) the units are followed by zero bytes up
	///                    to the next 4-byte boundary.
	///   string array     Int32 count, then the strings.
	///   UInt32 array     Int32 count, then the values.
	/// Reading past the end throws EndOfStreamException, an IOException.
	/// </summary>
	public class LogBinaryReader
	{
		private BinaryReader m_reader;
		private bool m_isOldVersion = false;

		public LogBinaryReader(Stream stream)
		{
			m_reader = new BinaryReader(stream);
		}

		public bool IsOldVersion
		{
			get { return m_isOldVersion; }
			set { m_isOldVersion = value; }
		}

		public int ReadInt32()
		{
			return m_reader.ReadInt32();
		}

		public uint ReadUInt32()
		{
			return m_reader.ReadUInt32();
		}

		public long ReadInt64()
		{
			return m_reader.ReadInt64();
		}

		public uint ReadRawUInt32()
		{
			return BitConverter.ToUInt32(ReadBytes(4), 0);
		}

		public byte[] ReadBytes()
		{
			return ReadBytes(ReadInt32());
		}

		public byte[] ReadBytes(int count)
		{
			byte[] data = m_reader.ReadBytes(count);
			if(data.Length < count)
			{
				throw new EndOfStreamException();
			}
			return data;
		}

		public string ReadString()
		{
			int length = ReadInt32() * 2;
			string s = Encoding.Unicode.GetString(ReadBytes(length));
			if(m_isOldVersion)
			{
				SkipBytes((4 - length % 4) % 4);
			}
			return s;
		}

		public string[] ReadStringArray()
		{
			string[] strings = new string[ReadInt32()];
			for(int i = 0; i < strings.Length; i++)
			{
				strings[i] = ReadString();
			}
			return strings;
		}

		public uint[] ReadUInt32Array()
		{
			uint[] values = new uint[ReadInt32()];
			for(int i = 0; i < values.Length; i++)
			{
				values[i] = ReadUInt32();
			}
			return values;
		}

		public void SkipBytes(int count)
		{
			ReadBytes(count);
		}
	}
}
