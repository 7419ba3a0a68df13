// Stand-in for Microsoft SQL Server, which can't be had here. It listens for TDS 7.4 on 127.0.0.1
// at the port given to it, accepts any login (it stands in for the server, not its security) and
// hands each SQL batch and each sp_executesql call, with its parameters, to PostgreSQL through
// Npgsql. Results, row counts and errors go back as SQL Server sends them. It translates only the
// T-SQL that this project uses: DATEADD with dd, mi and ss, GETUTCDATE(), GETDATE(), SELECT TOP n
// and the DATETIME type of CREATE TABLE; integer results come back as int, as SQL Server types
// COUNT and SUM over int columns.
// Usage: dotnet SqlServer.dll <port> <PostgreSQL connection string>
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using Npgsql;

static class Program
{
	const int PacketSize = 4096;
	static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
	static string PostgreSql;

	static void Main(string[] args)
	{
		PostgreSql = args[1];
		var listener = new TcpListener(IPAddress.Loopback, int.Parse(args[0]));
		listener.Start();
		Console.WriteLine("TDS stand-in listening on 127.0.0.1:" + args[0]);
		while (true)
		{
			TcpClient client = listener.AcceptTcpClient();
			new Thread(() => Serve(client)) { IsBackground = true }.Start();
		}
	}

	static void Serve(TcpClient client)
	{
		using (client)
		using (var pg = new NpgsqlConnection(PostgreSql))
		{
			Stream stream = client.GetStream();
			try
			{
				while (true)
				{
					byte type;
					byte[] message = ReadMessage(stream, out type);
					if (message == null) return;
					var reply = new MemoryStream();
					switch (type)
					{
						case 0x12: // PRELOGIN: version, and encryption not supported
							reply.Write(new byte[] { 0x00, 0x00, 0x0B, 0x00, 0x06, 0x01, 0x00, 0x11, 0x00, 0x01, 0xFF,
								0x10, 0x00, 0x00, 0x00, 0x00, 0x00, 0x02 });
							break;
						case 0x10: // LOGIN7
							pg.Open();
							LoginAck(reply);
							break;
						case 0x01: // SQL batch
							Execute(pg, reply, Ucs2(message, AllHeaders(message), message.Length - AllHeaders(message)), new List<NpgsqlParameter>(), false);
							break;
						case 0x03: // RPC: sp_executesql
							Rpc(pg, reply, message);
							break;
						case 0x06: // attention
							Done(reply, 0xFD, 0x20, 0, 0);
							break;
						default:
							Error(reply, "TDS message type " + type + " is not supported by the stand-in.");
							Done(reply, 0xFD, 0x02, 0, 0);
							break;
					}
					WriteMessage(stream, reply.ToArray());
				}
			}
			catch (IOException)
			{
			}
		}
	}

	static byte[] ReadMessage(Stream stream, out byte type)
	{
		var message = new MemoryStream();
		type = 0;
		while (true)
		{
			byte[] header = ReadExactly(stream, 8);
			if (header == null) return null;
			type = header[0];
			int length = (header[2] << 8) | header[3];
			message.Write(ReadExactly(stream, length - 8));
			if ((header[1] & 0x01) != 0) return message.ToArray();
		}
	}

	static byte[] ReadExactly(Stream stream, int count)
	{
		var buffer = new byte[count];
		int read = 0;
		while (read < count)
		{
			int n = stream.Read(buffer, read, count - read);
			if (n == 0) return null;
			read += n;
		}
		return buffer;
	}

	static void WriteMessage(Stream stream, byte[] payload)
	{
		int offset = 0;
		byte packetId = 1;
		do
		{
			int size = Math.Min(PacketSize - 8, payload.Length - offset);
			bool last = offset + size == payload.Length;
			stream.Write(new byte[] { 0x04, (byte)(last ? 1 : 0), (byte)((size + 8) >> 8), (byte)(size + 8), 0, 0, packetId++, 0 });
			stream.Write(payload, offset, size);
			offset += size;
		}
		while (offset < payload.Length);
		stream.Flush();
	}

	static void LoginAck(MemoryStream reply)
	{
		var ack = new MemoryStream();
		ack.WriteByte(1);
		ack.Write(new byte[] { 0x74, 0x00, 0x00, 0x04 });
		BVarChar(ack, "SQL Server stand-in");
		ack.Write(new byte[] { 16, 0, 0, 0 });
		Token(reply, 0xAD, ack.ToArray());
		// The database is always reported as master and the login packet is never read, whereas
		// SQL Server switches to the database the login asks for.
		EnvChange(reply, 1, BVarCharBytes("master"), BVarCharBytes("master"));
		EnvChange(reply, 7, new byte[] { 5 }.Concat(Collation).ToArray(), new byte[] { 0 });
		// The packet size is fixed at 4096 here, and WriteMessage splits replies at it, whereas
		// SQL Server reports the size it agreed from the client's request.
		EnvChange(reply, 4, BVarCharBytes(PacketSize.ToString()), BVarCharBytes(PacketSize.ToString()));
		Done(reply, 0xFD, 0, 0, 0);
	}

	static void EnvChange(MemoryStream reply, byte type, byte[] newValue, byte[] oldValue)
	{
		Token(reply, 0xE3, new[] { type }.Concat(newValue).Concat(oldValue).ToArray());
	}

	static void Token(MemoryStream reply, byte token, byte[] data)
	{
		reply.WriteByte(token);
		reply.Write(BitConverter.GetBytes((ushort)data.Length));
		reply.Write(data);
	}

	static void Done(MemoryStream reply, byte token, ushort status, ushort command, long rows)
	{
		reply.WriteByte(token);
		reply.Write(BitConverter.GetBytes(status));
		reply.Write(BitConverter.GetBytes(command));
		reply.Write(BitConverter.GetBytes(rows));
	}

	static void Error(MemoryStream reply, string text)
	{
		var error = new MemoryStream();
		error.Write(BitConverter.GetBytes(50000));
		error.WriteByte(1);
		error.WriteByte(16);
		error.Write(BitConverter.GetBytes((ushort)text.Length));
		error.Write(Encoding.Unicode.GetBytes(text));
		BVarChar(error, "stand-in");
		BVarChar(error, "");
		error.Write(BitConverter.GetBytes(1));
		Token(reply, 0xAA, error.ToArray());
	}

	static byte[] BVarCharBytes(string text)
	{
		return new[] { (byte)text.Length }.Concat(Encoding.Unicode.GetBytes(text)).ToArray();
	}

	static void BVarChar(Stream stream, string text)
	{
		stream.Write(BVarCharBytes(text));
	}

	static int AllHeaders(byte[] message)
	{
		return BitConverter.ToInt32(message, 0);
	}

	static string Ucs2(byte[] data, int offset, int bytes)
	{
		return Encoding.Unicode.GetString(data, offset, bytes);
	}

	static void Rpc(NpgsqlConnection pg, MemoryStream reply, byte[] message)
	{
		int p = AllHeaders(message);
		ushort nameLength = BitConverter.ToUInt16(message, p);
		p += 2;
		if (nameLength == 0xFFFF) p += 2; else p += nameLength * 2;
		p += 2; // option flags
		var values = new List<KeyValuePair<string, object>>();
		while (p < message.Length)
		{
			int length = message[p++];
			string name = Ucs2(message, p, length * 2);
			p += length * 2 + 1; // name, status flags
			values.Add(new KeyValuePair<string, object>(name, ReadValue(message, ref p)));
		}
		// sp_executesql: the statement, the declarations, then the named parameters.
		var parameters = values.Skip(2).Select(v => new NpgsqlParameter(v.Key, v.Value)).ToList();
		Execute(pg, reply, (string)values[0].Value, parameters, true);
	}

	static object ReadValue(byte[] m, ref int p)
	{
		byte type = m[p++];
		switch (type)
		{
			case 0x26: // INTN
			case 0x68: // BITN
			case 0x6D: // FLTN
			case 0x6F: // DATETIMN
				{
					p++;
					int length = m[p++];
					int at = p;
					p += length;
					if (length == 0) return DBNull.Value;
					if (type == 0x68) return m[at] != 0;
					if (type == 0x6D) return length == 4 ? (double)BitConverter.ToSingle(m, at) : BitConverter.ToDouble(m, at);
					if (type == 0x6F) return new DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(m, at)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(m, at + 4) * 10 / 3.0));
					return length == 8 ? BitConverter.ToInt64(m, at) : length == 4 ? BitConverter.ToInt32(m, at) : length == 2 ? BitConverter.ToInt16(m, at) : (object)m[at];
				}
			case 0xE7: // NVARCHAR
			case 0xA7: // VARCHAR
				{
					ushort maxLength = BitConverter.ToUInt16(m, p);
					p += 2 + 5;
					Encoding encoding = type == 0xE7 ? Encoding.Unicode : Encoding.Latin1;
					if (maxLength != 0xFFFF)
					{
						ushort length = BitConverter.ToUInt16(m, p);
						p += 2;
						if (length == 0xFFFF) return DBNull.Value;
						p += length;
						return encoding.GetString(m, p - length, length);
					}
					ulong total = BitConverter.ToUInt64(m, p);
					p += 8;
					if (total == ulong.MaxValue) return DBNull.Value;
					var text = new MemoryStream();
					while (true)
					{
						int chunk = BitConverter.ToInt32(m, p);
						p += 4;
						if (chunk == 0) return encoding.GetString(text.ToArray());
						text.Write(m, p, chunk);
						p += chunk;
					}
				}
			default:
				// Only integer, bit, float, datetime and character parameters are read here, while
				// SQL Server accepts the other types too, such as decimal or varbinary.
				throw new NotSupportedException("Parameter type 0x" + type.ToString("X2") + " is not supported by the stand-in.");
		}
	}

	static string Translate(string sql)
	{
		sql = DateAdd(sql);
		sql = Regex.Replace(sql, @"\bGETUTCDATE\(\)", "(now() at time zone 'utc')", RegexOptions.IgnoreCase);
		sql = Regex.Replace(sql, @"\bGETDATE\(\)", "localtimestamp", RegexOptions.IgnoreCase);
		if (Regex.IsMatch(sql, @"\bCREATE\s+TABLE\b", RegexOptions.IgnoreCase))
			sql = Regex.Replace(sql, @"(?<=\w\s+)DATETIME\b", "timestamp", RegexOptions.IgnoreCase);
		Match top = Regex.Match(sql, @"^\s*SELECT\s+TOP\s+(\d+)\s", RegexOptions.IgnoreCase);
		if (top.Success)
			sql = "SELECT " + sql.Substring(top.Length) + " LIMIT " + top.Groups[1].Value;
		return sql;
	}

	// DATEADD(unit, number, date) becomes (date + (number) * interval '1 unit').
	static string DateAdd(string sql)
	{
		Match start = Regex.Match(sql, @"\bDATEADD\s*\(", RegexOptions.IgnoreCase);
		if (!start.Success) return sql;
		var args = new List<string>();
		int depth = 0, from = start.Index + start.Length, i = from;
		for (; ; i++)
		{
			char c = sql[i];
			if (c == '(') depth++;
			else if (c == ')' && depth-- == 0) break;
			else if (c == ',' && depth == 0)
			{
				args.Add(sql.Substring(from, i - from));
				from = i + 1;
			}
		}
		args.Add(sql.Substring(from, i - from));
		string unit;
		switch (args[0].Trim().ToLowerInvariant())
		{
			case "dd": case "day": unit = "day"; break;
			case "mi": case "minute": unit = "minute"; break;
			case "ss": case "second": unit = "second"; break;
			default: throw new NotSupportedException("DATEADD unit " + args[0] + " is not supported by the stand-in.");
		}
		string replacement = "((" + DateAdd(args[2]) + ") + (" + DateAdd(args[1]) + ") * interval '1 " + unit + "')";
		return sql.Substring(0, start.Index) + replacement + DateAdd(sql.Substring(i + 1));
	}

	static void Execute(NpgsqlConnection pg, MemoryStream reply, string sql, List<NpgsqlParameter> parameters, bool rpc)
	{
		byte inner = rpc ? (byte)0xFF : (byte)0xFD;
		long affected = -1;
		try
		{
			using (var command = new NpgsqlCommand(Translate(sql), pg))
			{
				command.Parameters.AddRange(parameters.ToArray());
				using (var reader = command.ExecuteReader())
				{
					do
					{
						if (reader.FieldCount == 0) continue;
						ColumnMetadata(reply, reader);
						long rows = 0;
						while (reader.Read())
						{
							Row(reply, reader);
							rows++;
						}
						Done(reply, inner, 0x11, 0xC1, rows);
					}
					while (reader.NextResult());
					affected = reader.RecordsAffected;
				}
			}
		}
		catch (Exception ex) when (ex is NpgsqlException || ex is NotSupportedException || ex is InvalidCastException)
		{
			Error(reply, ex.Message);
			FinalDone(reply, rpc, 0x02, 0);
			return;
		}
		FinalDone(reply, rpc, (ushort)(affected >= 0 ? 0x10 : 0), affected >= 0 ? affected : 0);
	}

	static void FinalDone(MemoryStream reply, bool rpc, ushort status, long rows)
	{
		if (rpc)
		{
			reply.WriteByte(0x79);
			// The return status is always 0, even after a failed statement, while sp_executesql in
			// SQL Server returns a nonzero code on failure.
			reply.Write(BitConverter.GetBytes(0));
		}
		Done(reply, rpc ? (byte)0xFE : (byte)0xFD, status, 0, rows);
	}

	enum Kind { Int, Bit, DateTime, Text }

	static Kind KindOf(Type type)
	{
		if (type == typeof(int) || type == typeof(long) || type == typeof(short)) return Kind.Int;
		if (type == typeof(bool)) return Kind.Bit;
		if (type == typeof(DateTime) || type == typeof(DateOnly)) return Kind.DateTime;
		return Kind.Text;
	}

	static void ColumnMetadata(MemoryStream reply, NpgsqlDataReader reader)
	{
		reply.WriteByte(0x81);
		reply.Write(BitConverter.GetBytes((ushort)reader.FieldCount));
		for (int i = 0; i < reader.FieldCount; i++)
		{
			reply.Write(BitConverter.GetBytes(0)); // user type
			reply.Write(BitConverter.GetBytes((ushort)0x0001)); // nullable
			switch (KindOf(reader.GetFieldType(i)))
			{
				case Kind.Int: reply.Write(new byte[] { 0x26, 4 }); break;
				case Kind.Bit: reply.Write(new byte[] { 0x68, 1 }); break;
				case Kind.DateTime: reply.Write(new byte[] { 0x6F, 8 }); break;
				default:
					// Every column that is not an integer, bit or date type, including decimal and
					// floating point, is declared nvarchar(max) with a fixed collation and sent as
					// text. SQL Server declares each column's own type and length.
					reply.Write(new byte[] { 0xE7, 0xFF, 0xFF });
					reply.Write(Collation);
					break;
			}
			BVarChar(reply, reader.GetName(i));
		}
	}

	static void Row(MemoryStream reply, NpgsqlDataReader reader)
	{
		reply.WriteByte(0xD1);
		for (int i = 0; i < reader.FieldCount; i++)
		{
			Kind kind = KindOf(reader.GetFieldType(i));
			bool isNull = reader.IsDBNull(i);
			switch (kind)
			{
				case Kind.Int:
					reply.WriteByte((byte)(isNull ? 0 : 4));
					if (!isNull) reply.Write(BitConverter.GetBytes(Convert.ToInt32(reader.GetValue(i))));
					break;
				case Kind.Bit:
					reply.WriteByte((byte)(isNull ? 0 : 1));
					if (!isNull) reply.WriteByte((byte)(reader.GetBoolean(i) ? 1 : 0));
					break;
				case Kind.DateTime:
					reply.WriteByte((byte)(isNull ? 0 : 8));
					if (isNull) break;
					DateTime value = reader.GetDateTime(i);
					reply.Write(BitConverter.GetBytes((value.Date - new DateTime(1900, 1, 1)).Days));
					reply.Write(BitConverter.GetBytes((uint)Math.Round(value.TimeOfDay.TotalMilliseconds * 0.3)));
					break;
				default:
					if (isNull)
					{
						reply.Write(BitConverter.GetBytes(ulong.MaxValue));
						break;
					}
					byte[] text = Encoding.Unicode.GetBytes(Convert.ToString(reader.GetValue(i), System.Globalization.CultureInfo.InvariantCulture));
					reply.Write(BitConverter.GetBytes((ulong)text.Length));
					if (text.Length > 0)
					{
						reply.Write(BitConverter.GetBytes(text.Length));
						reply.Write(text);
					}
					reply.Write(BitConverter.GetBytes(0));
					break;
			}
		}
	}
}
