// SQL Server stand-in: the TDS data types that it reads from parameters and writes in results and
// output parameters: int, smallint, bigint (count(*) in PostgreSQL), bit, float, datetime, varchar
// and nvarchar.
using System.Globalization;

namespace SqlServerStandIn
{
	/// <summary>
	/// Converts between .NET values and their TDS wire form. For picks a column type from a
	/// PostgreSQL field's .NET type, Read parses the type of an RPC parameter, and Write and
	/// WriteValue write the type info and the value. Unlike SQL Server, which sends decimal,
	/// uniqueidentifier and binary columns as their own types, this stub sends any type other than
	/// short, int, long, bool, double or DateTime as nvarchar(8000) text.
	/// </summary>
	sealed class TdsType
	{
		const byte IntN = 0x26, BitN = 0x68, FltN = 0x6D, DateTimeN = 0x6F;
		const byte VarChar = 0xA7, NVarChar = 0xE7;
		const int Plp = 0xFFFF;
		// LCID 0x0409, case-insensitive, sort id 52: code page 1252 to the client.
		public static readonly byte[] DefaultCollation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
		static readonly Encoding Ansi = Encoding.GetEncoding(28591);
		static readonly DateTime BaseDate = new DateTime(1900, 1, 1);

		byte type;
		int maxLength;
		byte[] collation = DefaultCollation;

		bool IsText { get { return type == VarChar || type == NVarChar; } }
		Encoding TextEncoding { get { return type == NVarChar ? Encoding.Unicode : Ansi; } }

		TdsType(byte type, int maxLength)
		{
			this.type = type;
			this.maxLength = maxLength;
		}

		/// <summary>The column type for a value of this .NET type read from PostgreSQL.</summary>
		public static TdsType For(Type clr)
		{
			switch (Type.GetTypeCode(clr))
			{
				case TypeCode.Int16: return new TdsType(IntN, 2);
				case TypeCode.Int32: return new TdsType(IntN, 4);
				case TypeCode.Int64: return new TdsType(IntN, 8);
				case TypeCode.Boolean: return new TdsType(BitN, 1);
				case TypeCode.Double: return new TdsType(FltN, 8);
				case TypeCode.DateTime: return new TdsType(DateTimeN, 8);
				default: return new TdsType(NVarChar, 8000);
			}
		}

		/// <summary>Reads a TYPE_INFO as a parameter of an RPC request carries it.</summary>
		public static TdsType Read(BinaryReader r)
		{
			byte type = r.ReadByte();
			switch (type)
			{
				case IntN:
				case BitN:
				case FltN:
				case DateTimeN:
					int length = r.ReadByte();
					// Not tinyint, real or smalldatetime.
					if (length == 1 && type != BitN || length == 4 && type != IntN)
						break;
					return new TdsType(type, length);
				case VarChar:
				case NVarChar:
					TdsType text = new TdsType(type, r.ReadUInt16());
					text.collation = r.ReadBytes(5);
					return text;
			}
			throw new NotSupportedException("The SQL Server stand-in does not take TDS type 0x" + type.ToString("X2") + ".");
		}

		public void Write(BinaryWriter w)
		{
			w.Write(type);
			if (IsText)
			{
				w.Write((ushort)maxLength);
				w.Write(collation);
			}
			else
				w.Write((byte)maxLength);
		}

		public object ReadValue(BinaryReader r)
		{
			if (IsText)
			{
				byte[] data;
				if (maxLength == Plp)
				{
					if (r.ReadUInt64() == ulong.MaxValue)
						return DBNull.Value;
					MemoryStream chunks = new MemoryStream();
					for (int n = r.ReadInt32(); n != 0; n = r.ReadInt32())
						chunks.Write(r.ReadBytes(n), 0, n);
					data = chunks.ToArray();
				}
				else
				{
					int n = r.ReadUInt16();
					if (n == 0xFFFF)
						return DBNull.Value;
					data = r.ReadBytes(n);
				}
				return TextEncoding.GetString(data);
			}
			int length = r.ReadByte();
			if (length == 0)
				return DBNull.Value;
			switch (type)
			{
				case IntN:
					switch (length)
					{
						case 2: return r.ReadInt16();
						case 4: return r.ReadInt32();
						default: return r.ReadInt64();
					}
				case BitN: return r.ReadByte() != 0;
				case FltN: return r.ReadDouble();
				default:
					return BaseDate.AddDays(r.ReadInt32()).AddMilliseconds(Math.Round(r.ReadUInt32() * 10 / 3.0));
			}
		}

		public void WriteValue(BinaryWriter w, object value)
		{
			bool isNull = value == null || value is DBNull;
			if (IsText)
			{
				if (isNull)
				{
					if (maxLength == Plp)
						w.Write(ulong.MaxValue);
					else
						w.Write((ushort)0xFFFF);
					return;
				}
				byte[] data = TextEncoding.GetBytes(Convert.ToString(value, CultureInfo.InvariantCulture));
				if (maxLength == Plp)
				{
					w.Write((ulong)data.Length);
					if (data.Length > 0)
					{
						w.Write(data.Length);
						w.Write(data);
					}
					w.Write(0);
					return;
				}
				// Like SQL Server, a value longer than the declared size comes back cut to it.
				if (data.Length > maxLength)
					Array.Resize(ref data, maxLength);
				w.Write((ushort)data.Length);
				w.Write(data);
				return;
			}
			if (isNull)
			{
				w.Write((byte)0);
				return;
			}
			w.Write((byte)maxLength);
			switch (type)
			{
				case IntN:
					switch (maxLength)
					{
						case 2: w.Write(Convert.ToInt16(value)); break;
						case 4: w.Write(Convert.ToInt32(value)); break;
						default: w.Write(Convert.ToInt64(value)); break;
					}
					break;
				case BitN: w.Write((byte)(Convert.ToBoolean(value) ? 1 : 0)); break;
				case FltN: w.Write(Convert.ToDouble(value)); break;
				default:
					DateTime d = Convert.ToDateTime(value);
					w.Write((d.Date - BaseDate).Days);
					w.Write((uint)Math.Round(d.TimeOfDay.TotalMilliseconds * 3 / 10));
					break;
			}
		}
	}
}
