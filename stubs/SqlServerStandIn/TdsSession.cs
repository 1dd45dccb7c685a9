// Part of the SQL Server stand-in: one client connection. PRELOGIN, LOGIN7, RPC, SQL batch and
// attention messages are answered; procedure calls and batches run on PostgreSQL through Npgsql.
//
// How a procedure call maps onto PostgreSQL: "EXEC p_X @A = 1, @B = @out OUTPUT" runs
// SELECT * FROM p_x("a" => $1, "b" => $2) inside a transaction, every value sent untyped so that
// PostgreSQL takes the function's own parameter types (names fold to lower case, as SQL Server's
// are case-insensitive). Its result is read as follows:
//  - a column of type refcursor (on any row) is a result set: each cursor is fetched whole, in
//    order, so a function that returns SETOF refcursor gives several result sets;
//  - a column named like an OUTPUT parameter of the call (the function declares it INOUT) gives
//    that parameter's value; a column named return_status gives the return status (else 0);
//  - when neither kind of column is there, the rows themselves are the one result set (none for void).
// A PostgreSQL error comes back as a SQL Server error (severity 16): number 50000, except that a
// call whose arguments match no function of that name is 8144 (too many arguments) and a call to
// a missing function is 2812.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using Npgsql;
using NpgsqlTypes;

namespace SqlServerStandIn
{
	class TdsSession
	{
		class Param
		{
			public string Name;
			public bool Output;
			public object Value;
		}

		readonly TcpClient client;
		readonly NetworkStream stream;
		readonly string pgConnectionString;
		readonly int spid;
		int packetSize = 4096;
		NpgsqlConnection pg;

		public TdsSession(TcpClient client, string pgConnectionString, int spid)
		{
			this.client = client;
			stream = client.GetStream();
			this.pgConnectionString = pgConnectionString;
			this.spid = spid;
		}

		public void Run()
		{
			try
			{
				using (client)
					while (true)
					{
						byte type;
						bool reset;
						byte[] message = ReadMessage(out type, out reset);
						if (message == null) return;
						var w = new TdsWriter();
						if (reset && pg != null)
						{
							// Pooled reuse: closing and reopening hands back a PostgreSQL session with its state discarded.
							pg.Close();
							pg.Open();
							w.EnvChangeBytes(18, new byte[0]);
						}
						if (type == 0x12) PreLogin(w);
						else if (type == 0x10) { if (!Login(message, w)) { Send(w); return; } }
						else if (type == 0x03 || type == 0x01) Request(type, message, w);
						else if (type == 0x06) w.Done(0xFD, 0x20, 0);
						else throw new InvalidDataException("TDS message type " + type);
						Send(w);
					}
			}
			catch (Exception ex)
			{
				Console.Error.WriteLine(ex);
			}
			finally
			{
				pg?.Dispose();
			}
		}

		byte[] ReadMessage(out byte type, out bool reset)
		{
			var ms = new MemoryStream();
			type = 0;
			reset = false;
			for (bool first = true; ; first = false)
			{
				byte[] header = ReadExact(8);
				if (header == null) return null;
				if (first)
				{
					type = header[0];
					reset = (header[1] & 0x18) != 0;
				}
				byte[] body = ReadExact(((header[2] << 8) | header[3]) - 8);
				if (body == null) return null;
				ms.Write(body, 0, body.Length);
				if ((header[1] & 1) != 0) return ms.ToArray();
			}
		}

		byte[] ReadExact(int n)
		{
			var b = new byte[n];
			for (int o = 0, r; o < n; o += r)
				if ((r = stream.Read(b, o, n - o)) <= 0) return null;
			return b;
		}

		void Send(TdsWriter w)
		{
			byte[] data = w.ToArray();
			int offset = 0;
			byte id = 1;
			do
			{
				int n = Math.Min(packetSize - 8, data.Length - offset);
				var packet = new byte[n + 8];
				packet[0] = 4;
				packet[1] = (byte)(offset + n == data.Length ? 1 : 0);
				packet[2] = (byte)((n + 8) >> 8);
				packet[3] = (byte)(n + 8);
				packet[4] = (byte)(spid >> 8);
				packet[5] = (byte)spid;
				packet[6] = id++;
				Buffer.BlockCopy(data, offset, packet, 8, n);
				stream.Write(packet, 0, packet.Length);
				offset += n;
			} while (offset < data.Length);
		}

		/// <summary>Options VERSION, ENCRYPTION (not supported, so no TLS), INSTOPT, THREADID, MARS (off).</summary>
		static void PreLogin(TdsWriter w)
		{
			byte[][] options = { new byte[] { 15, 0, 0x07, 0xD0, 0, 0 }, new byte[] { 2 }, new byte[] { 0 }, new byte[0], new byte[] { 0 } };
			int offset = options.Length * 5 + 1;
			for (int i = 0; i < options.Length; i++)
			{
				w.Byte(i);
				w.UShortBE(offset);
				w.UShortBE(options[i].Length);
				offset += options[i].Length;
			}
			w.Byte(0xFF);
			foreach (var o in options) w.Bytes(o);
		}

		/// <summary>The login's user and password open the PostgreSQL session; the database named in the
		/// login is echoed back, while the PostgreSQL database is the one the --pg setting names.</summary>
		bool Login(byte[] m, TdsWriter w)
		{
			uint tdsVersion = BitConverter.ToUInt32(m, 4);
			packetSize = BitConverter.ToInt32(m, 8);
			string user = LoginString(m, 40, false), password = LoginString(m, 44, true), database = LoginString(m, 68, false);
			try
			{
				pg = new NpgsqlConnection(new NpgsqlConnectionStringBuilder(pgConnectionString) { Username = user, Password = password }.ConnectionString);
				pg.Open();
			}
			catch (Exception ex)
			{
				w.Error(18456, 14, "Login failed for user '" + user + "'. " + ex.Message, "");
				w.Done(0xFD, 2, 0);
				return false;
			}
			w.EnvChange(1, database.Length > 0 ? database : "master", "master");
			w.EnvChangeBytes(7, new byte[] { 0x09, 0x04, 0xD0, 0x00, 0x34 });
			w.EnvChange(4, packetSize.ToString(CultureInfo.InvariantCulture), "4096");
			const string name = "SqlServerStandIn";
			w.Byte(0xAD);
			w.UShort(10 + name.Length * 2);
			w.Byte(1);
			for (int i = 3; i >= 0; i--) w.Byte((int)(tdsVersion >> (8 * i)));
			w.BVarChar(name);
			w.Bytes(new byte[] { 15, 0, 0x07, 0xD0 });
			w.Done(0xFD, 0, 0);
			return true;
		}

		static string LoginString(byte[] m, int at, bool password)
		{
			int offset = BitConverter.ToUInt16(m, at), length = BitConverter.ToUInt16(m, at + 2) * 2;
			var b = new byte[length];
			Buffer.BlockCopy(m, offset, b, 0, length);
			if (password)
				for (int i = 0; i < length; i++)
				{
					int x = b[i] ^ 0xA5;
					b[i] = (byte)((x << 4) | (x >> 4));
				}
			return Encoding.Unicode.GetString(b);
		}

		void Request(byte type, byte[] message, TdsWriter w)
		{
			var r = new TdsReader(message);
			r.Skip(r.Int() - 4);
			string procedure = "";
			var body = new TdsWriter();
			try
			{
				if (type == 0x01)
				{
					long count = Execute(r.Rest(), new List<Param>(), body, 0xFD);
					body.Done(0xFD, count >= 0 ? 0x10 : 0, Math.Max(count, 0));
				}
				else
				{
					int nameLength = r.UShort();
					procedure = nameLength == 0xFFFF ? (r.UShort() == 10 ? "sp_executesql" : "") : r.Chars(nameLength);
					r.UShort();
					var parameters = new List<Param>();
					while (r.More && r.Peek() != 0x80 && r.Peek() != 0xFF)
						parameters.Add(new Param { Name = r.BVarChar(), Output = (r.Byte() & 1) != 0, Value = r.TypedValue() });
					if (procedure == "sp_executesql")
						Execute((string)parameters[0].Value, parameters.Skip(2).ToList(), body, 0xFF);
					else
						Call(procedure, parameters, body);
					body.Done(0xFE, 0, 0);
				}
				w.Bytes(body.ToArray());
			}
			catch (Exception ex)
			{
				var pgError = ex as PostgresException;
				w.Error(pgError != null ? ErrorNumber(pgError, procedure) : 50000, 16, pgError != null ? pgError.MessageText : ex.Message, procedure);
				w.Done(type == 0x01 ? 0xFD : 0xFE, 2, 0);
			}
		}

		/// <summary>Plain SQL (a batch, or sp_executesql's statement with its @name arguments).</summary>
		long Execute(string sql, List<Param> arguments, TdsWriter w, int doneToken)
		{
			using (var cmd = new NpgsqlCommand(sql, pg))
			{
				foreach (var a in arguments) cmd.Parameters.Add(Untyped(a.Name.TrimStart('@'), a.Value));
				using (var rdr = cmd.ExecuteReader())
				{
					do w.ResultSet(ResultSet.Read(rdr), doneToken); while (rdr.NextResult());
					if (doneToken == 0xFF) w.Byte(0x79);
					if (doneToken == 0xFF) w.Int(0);
					return rdr.RecordsAffected;
				}
			}
		}

		void Call(string procedure, List<Param> parameters, TdsWriter w)
		{
			var sql = new StringBuilder("SELECT * FROM " + Identifier(procedure.Replace("[", "").Replace("]", "").Split(';')[0].Split('.').Last()) + "(");
			using (var tx = pg.BeginTransaction())
			using (var cmd = new NpgsqlCommand("", pg, tx))
			{
				for (int i = 0; i < parameters.Count; i++)
				{
					sql.Append(i > 0 ? ", " : "").Append(Identifier(parameters[i].Name.TrimStart('@'))).Append(" => @p").Append(i);
					cmd.Parameters.Add(Untyped("p" + i, parameters[i].Value));
				}
				cmd.CommandText = sql.Append(")").ToString();
				ResultSet result;
				using (var rdr = cmd.ExecuteReader()) result = ResultSet.Read(rdr);
				var columns = result.Columns;
				Func<string, int> find = name => Array.FindIndex(columns, c => string.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase));
				bool outputRow = columns.Any(c => c.TypeName == "refcursor") || find("return_status") >= 0
					|| parameters.Any(p => p.Output && find(p.Name.TrimStart('@')) >= 0);
				if (!outputRow)
				{
					if (!(columns.Length == 1 && columns[0].TypeName == "void")) w.ResultSet(result, 0xFF);
				}
				else
					foreach (var row in result.Rows)
						for (int c = 0; c < columns.Length; c++)
							if (columns[c].TypeName == "refcursor" && row[c] != null)
								using (var fetch = new NpgsqlCommand("FETCH ALL FROM \"" + ((string)row[c]).Replace("\"", "\"\"") + "\"", pg, tx))
								using (var rdr = fetch.ExecuteReader())
									w.ResultSet(ResultSet.Read(rdr), 0xFF);
				tx.Commit();
				object[] first = outputRow ? result.Rows.FirstOrDefault() : null;
				w.Byte(0x79);
				w.Int(first != null && find("return_status") >= 0 ? Convert.ToInt32(first[find("return_status")] ?? 0) : 0);
				if (first != null)
					for (int i = 0; i < parameters.Count; i++)
					{
						int c = find(parameters[i].Name.TrimStart('@'));
						if (parameters[i].Output && c >= 0) w.ReturnValue(i, parameters[i].Name, columns[c], first[c]);
					}
			}
		}

		int ErrorNumber(PostgresException ex, string procedure)
		{
			if (ex.SqlState != "42883" || procedure.Length == 0) return 50000;
			using (var cmd = new NpgsqlCommand("SELECT count(*) FROM pg_proc WHERE proname = @name", pg))
			{
				cmd.Parameters.AddWithValue("name", procedure.Replace("[", "").Replace("]", "").Split(';')[0].Split('.').Last().ToLowerInvariant());
				return Convert.ToInt64(cmd.ExecuteScalar()) > 0 ? 8144 : 2812;
			}
		}

		static string Identifier(string name)
		{
			if (!Regex.IsMatch(name, "^[A-Za-z_][A-Za-z0-9_$#]*$")) throw new ArgumentException("Not a plain name: " + name);
			return "\"" + name.ToLowerInvariant() + "\"";
		}

		/// <summary>The value as PostgreSQL text of no stated type, so the function's parameter type decides.</summary>
		static NpgsqlParameter Untyped(string name, object v)
		{
			object text;
			if (v == null) text = DBNull.Value;
			else if (v is bool b) text = b ? "true" : "false";
			else if (v is DateTime d) text = d.ToString("yyyy-MM-dd HH:mm:ss.fffffff", CultureInfo.InvariantCulture);
			else if (v is byte[] bytes) text = "\\x" + BitConverter.ToString(bytes).Replace("-", "");
			else if (v is double x) text = x.ToString("R", CultureInfo.InvariantCulture);
			else if (v is float f) text = f.ToString("R", CultureInfo.InvariantCulture);
			else text = Convert.ToString(v, CultureInfo.InvariantCulture);
			return new NpgsqlParameter(name, NpgsqlDbType.Unknown) { Value = text };
		}
	}
}
