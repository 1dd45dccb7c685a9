// Part of the SQL Server stand-in: reading and writing TDS 7.x tokens and typed values.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Numerics;
using System.Text;

namespace SqlServerStandIn
{
	/// <summary>
	/// ResultSet.Read buffers one Npgsql result in memory, TdsWriter turns it into column metadata,
	/// row and done tokens chosen by each column's .NET type, and TdsReader walks an RPC message
	/// with one moving offset, one typed parameter at a time. Unlike SQL Server, the wire type of a
	/// result column follows that .NET type and not a declared SQL type.
	/// </summary>
	class Column
	{
		public string Name, TypeName;
		public Type Type;
		public byte Scale;
	}

	class ResultSet
	{
		public Column[] Columns;
		public List<object[]> Rows = new List<object[]>();

		/// <summary>Reads the reader's current result whole; decimal columns get the largest scale seen.</summary>
		public static ResultSet Read(System.Data.Common.DbDataReader r)
		{
			var rs = new ResultSet { Columns = new Column[r.FieldCount] };
			for (int i = 0; i < r.FieldCount; i++)
				rs.Columns[i] = new Column { Name = r.GetName(i), TypeName = r.GetDataTypeName(i), Type = r.GetFieldType(i) };
			while (r.Read())
			{
				var row = new object[r.FieldCount];
				for (int i = 0; i < row.Length; i++)
				{
					object v = r.IsDBNull(i) ? null : r.GetValue(i);
					// SQL Server sends a decimal column's declared scale, but here the scale is
					// the largest scale among the values read. A result with no rows or only nulls
					// therefore sends scale 0.
					if (v is decimal d) rs.Columns[i].Scale = Math.Max(rs.Columns[i].Scale, (byte)((decimal.GetBits(d)[3] >> 16) & 0xFF));
					row[i] = v;
				}
				rs.Rows.Add(row);
			}
			return rs;
		}
	}

	class TdsReader
	{
		static readonly Encoding Ansi = Encoding.GetEncoding(1252);
		readonly byte[] b;
		int p;

		public TdsReader(byte[] data) { b = data; }
		public bool More => p < b.Length;
		public byte Peek() => b[p];
		public void Skip(int n) { p += n; }
		public byte Byte() => b[p++];
		public byte[] Take(int n) { var r = new byte[n]; Buffer.BlockCopy(b, p, r, 0, n); p += n; return r; }
		public int UShort() { p += 2; return BitConverter.ToUInt16(b, p - 2); }
		public int Int() { p += 4; return BitConverter.ToInt32(b, p - 4); }
		public long Long() { p += 8; return BitConverter.ToInt64(b, p - 8); }
		public string Chars(int n) => Encoding.Unicode.GetString(Take(n * 2));
		public string BVarChar() => Chars(Byte());
		public string Rest() => Encoding.Unicode.GetString(Take(b.Length - p));

		/// <summary>TYPE_INFO followed by its value, as an RPC parameter carries them.</summary>
		public object TypedValue()
		{
			byte t = Byte();
			switch (t)
			{
				case 0x1F: return null;
				case 0x30: case 0x32: case 0x34: case 0x38: case 0x7F: case 0x3B: case 0x3E: case 0x3D: case 0x3A: case 0x3C: case 0x7A:
					return Fixed(t, t == 0x30 || t == 0x32 ? 1 : t == 0x34 ? 2 : t == 0x38 || t == 0x3B || t == 0x3A || t == 0x7A ? 4 : 8);
				case 0x26: case 0x68: case 0x6D: case 0x6F: case 0x6E: case 0x24:
				{
					Byte();
					int n = Byte();
					return n == 0 ? null : Fixed(t, n);
				}
				case 0x6A: case 0x6C:
				{
					Skip(2);
					int scale = Byte(), n = Byte();
					if (n == 0) return null;
					bool positive = Byte() == 1;
					var magnitude = new byte[n];
					Buffer.BlockCopy(b, p, magnitude, 0, n - 1);
					p += n - 1;
					decimal d = (decimal)new BigInteger(magnitude) / (decimal)BigInteger.Pow(10, scale);
					return positive ? d : -d;
				}
				case 0x28:
					return Byte() == 0 ? null : (object)new DateTime(1, 1, 1).AddDays(Unsigned(3));
				case 0x29: case 0x2A:
				{
					int scale = Byte(), n = Byte();
					if (n == 0) return null;
					long ticks = Unsigned(t == 0x29 ? n : n - 3) * (long)Math.Pow(10, 7 - scale);
					if (t == 0x29) return new TimeSpan(ticks);
					return new DateTime(1, 1, 1).AddDays(Unsigned(3)).AddTicks(ticks);
				}
				case 0xA5: case 0xAD: case 0xA7: case 0xAF: case 0xE7: case 0xEF:
				{
					int max = UShort();
					if (t != 0xA5 && t != 0xAD) Skip(5);
					byte[] data;
					if (max == 0xFFFF) data = Plp();
					else { int n = UShort(); data = n == 0xFFFF ? null : Take(n); }
					return data == null || t == 0xA5 || t == 0xAD ? (object)data : Text(t, data);
				}
				case 0x23: case 0x63: case 0x22:
				{
					Int();
					if (t != 0x22) Skip(5);
					int n = Int();
					if (n == -1) return null;
					byte[] data = Take(n);
					return t == 0x22 ? (object)data : Text(t, data);
				}
				case 0xF1:
				{
					if (Byte() != 0) throw new NotSupportedException("XML parameters with a schema");
					byte[] data = Plp();
					return data == null ? null : Encoding.Unicode.GetString(data);
				}
			}
			throw new NotSupportedException("TDS parameter type 0x" + t.ToString("X2"));
		}

		static string Text(byte t, byte[] data) => (t == 0xE7 || t == 0xEF || t == 0x63 ? Encoding.Unicode : Ansi).GetString(data);

		long Unsigned(int n)
		{
			long v = 0;
			for (int i = n - 1; i >= 0; i--) v = (v << 8) | b[p + i];
			p += n;
			return v;
		}

		object Fixed(byte t, int n)
		{
			switch (t)
			{
				case 0x68: case 0x32: return Byte() != 0;
				case 0x6D: case 0x3B: case 0x3E:
					if (n == 4) { p += 4; return BitConverter.ToSingle(b, p - 4); }
					p += 8; return BitConverter.ToDouble(b, p - 8);
				case 0x6F: case 0x3D: case 0x3A:
					if (n == 4) return new DateTime(1900, 1, 1).AddDays(UShort()).AddMinutes(UShort());
					return new DateTime(1900, 1, 1).AddDays(Int()).AddMilliseconds(Math.Round((uint)Int() / 0.3));
				case 0x6E: case 0x3C: case 0x7A:
					if (n == 4) return Int() / 10000m;
					long high = Int(), low = (uint)Int();
					return ((high << 32) | low) / 10000m;
				case 0x24: return new Guid(Take(16));
			}
			if (n == 1) return Byte();
			if (n == 2) return (short)UShort();
			if (n == 4) return Int();
			return Long();
		}

		byte[] Plp()
		{
			if (Long() == -1) return null;
			var ms = new MemoryStream();
			for (int n = Int(); n != 0; n = Int()) ms.Write(Take(n), 0, n);
			return ms.ToArray();
		}
	}

	class TdsWriter
	{
		static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
		readonly MemoryStream ms = new MemoryStream();

		public byte[] ToArray() => ms.ToArray();
		public void Byte(int v) { ms.WriteByte((byte)v); }
		public void Bytes(byte[] v) { ms.Write(v, 0, v.Length); }
		public void UShort(int v) { Bytes(BitConverter.GetBytes((ushort)v)); }
		public void UShortBE(int v) { Byte(v >> 8); Byte(v); }
		public void Int(int v) { Bytes(BitConverter.GetBytes(v)); }
		public void Long(long v) { Bytes(BitConverter.GetBytes(v)); }
		public void BVarChar(string s) { Byte(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
		public void USVarChar(string s) { UShort(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }

		public void EnvChange(int type, string newValue, string oldValue)
		{
			Byte(0xE3);
			UShort(3 + 2 * (newValue.Length + oldValue.Length));
			Byte(type);
			BVarChar(newValue);
			BVarChar(oldValue);
		}

		public void EnvChangeBytes(int type, byte[] newValue)
		{
			Byte(0xE3);
			UShort(3 + newValue.Length);
			Byte(type);
			Byte(newValue.Length);
			Bytes(newValue);
			Byte(0);
		}

		public void Done(int token, int status, long count)
		{
			Byte(token);
			UShort(status);
			UShort(0);
			Long(count);
		}

		public void Error(int number, int severity, string message, string procedure)
		{
			Byte(0xAA);
			UShort(4 + 1 + 1 + 2 + message.Length * 2 + 1 + 2 * "SqlServerStandIn".Length + 1 + procedure.Length * 2 + 4);
			Int(number);
			Byte(1);
			Byte(severity);
			USVarChar(message);
			BVarChar("SqlServerStandIn");
			BVarChar(procedure);
			Int(1);
		}

		public void ResultSet(ResultSet rs, int doneToken)
		{
			if (rs.Columns.Length == 0) return;
			Byte(0x81);
			UShort(rs.Columns.Length);
			foreach (var c in rs.Columns)
			{
				// User type 0 and flags 1 (nullable) go out for every column, where SQL Server
				// sets them from the column.
				Int(0);
				UShort(1);
				TypeInfo(c);
				BVarChar(c.Name);
			}
			foreach (var row in rs.Rows)
			{
				Byte(0xD1);
				for (int i = 0; i < row.Length; i++) Value(rs.Columns[i], row[i]);
			}
			Done(doneToken, 0x11, rs.Rows.Count);
		}

		public void ReturnValue(int ordinal, string name, Column c, object value)
		{
			Byte(0xAC);
			UShort(ordinal);
			BVarChar(name);
			Byte(1);
			Int(0);
			UShort(1);
			TypeInfo(c);
			Value(c, value);
		}

		/// <summary>PostgreSQL types go out as int, bit, float, decimal(38,s), datetime, uniqueidentifier,
		/// varbinary(max) or, for everything else, nvarchar(max).</summary>
		void TypeInfo(Column c)
		{
			var t = c.Type;
			if (t == typeof(int) || t == typeof(short) || t == typeof(long) || t == typeof(byte)) { Byte(0x26); Byte(Size(t)); }
			else if (t == typeof(bool)) { Byte(0x68); Byte(1); }
			else if (t == typeof(double) || t == typeof(float)) { Byte(0x6D); Byte(Size(t)); }
			else if (t == typeof(decimal)) { Byte(0x6A); Byte(17); Byte(38); Byte(c.Scale); }
			else if (t == typeof(DateTime)) { Byte(0x6F); Byte(8); }
			else if (t == typeof(Guid)) { Byte(0x24); Byte(16); }
			else if (t == typeof(byte[])) { Byte(0xA5); UShort(0xFFFF); }
			else { Byte(0xE7); UShort(0xFFFF); Bytes(Collation); }
		}

		static int Size(Type t) => t == typeof(byte) ? 1 : t == typeof(short) ? 2 : t == typeof(int) || t == typeof(float) ? 4 : 8;

		void Value(Column c, object v)
		{
			var t = c.Type;
			bool plp = !(t == typeof(int) || t == typeof(short) || t == typeof(long) || t == typeof(byte) || t == typeof(bool) || t == typeof(double)
				|| t == typeof(float) || t == typeof(decimal) || t == typeof(DateTime) || t == typeof(Guid));
			if (v == null)
			{
				if (plp) Long(-1); else Byte(0);
				return;
			}
			if (plp)
			{
				byte[] data = v as byte[] ?? Encoding.Unicode.GetBytes(Convert.ToString(v, CultureInfo.InvariantCulture));
				Long(data.Length);
				if (data.Length > 0) { Int(data.Length); Bytes(data); }
				Int(0);
			}
			else if (t == typeof(bool)) { Byte(1); Byte((bool)v ? 1 : 0); }
			else if (t == typeof(double)) { Byte(8); Bytes(BitConverter.GetBytes(Convert.ToDouble(v))); }
			else if (t == typeof(float)) { Byte(4); Bytes(BitConverter.GetBytes(Convert.ToSingle(v))); }
			else if (t == typeof(Guid)) { Byte(16); Bytes(((Guid)v).ToByteArray()); }
			else if (t == typeof(DateTime))
			{
				var d = (DateTime)v;
				Byte(8);
				Int((d.Date - new DateTime(1900, 1, 1)).Days);
				Int((int)Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3));
			}
			else if (t == typeof(decimal))
			{
				var d = (decimal)v;
				var magnitude = BigInteger.Parse(Math.Abs(d).ToString("F" + c.Scale, CultureInfo.InvariantCulture).Replace(".", "")).ToByteArray();
				Byte(17);
				Byte(d < 0 ? 0 : 1);
				Bytes(magnitude);
				Bytes(new byte[16 - magnitude.Length]);
			}
			else
			{
				int n = Size(t);
				long x = Convert.ToInt64(v);
				Byte(n);
				for (int i = 0; i < n; i++) Byte((int)(x >> (8 * i)));
			}
		}
	}
}
