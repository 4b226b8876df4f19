// SQL Server stand-in: one client connection. It answers the TDS messages that SqlClient sends
// (pre-login without encryption, login, SQL batch, RPC, transaction manager request, attention)
// and runs the work on its own PostgreSQL connection:
// - SQL text (a batch, or sp_executesql with parameters named @name) runs on PostgreSQL as given.
// - A stored procedure is the PostgreSQL function of the same name. Its IN and INOUT arguments
//   get the RPC parameters of the same name (without the @, case-insensitive); the function is
//   called once and its single result row is read by column: a refcursor column is a result set
//   (fetched in column order), a column named "retval" is the return value (0 when there is
//   none), and any other column is the output parameter of that name.
// - Transaction manager requests begin, commit and roll back a PostgreSQL transaction.
using System.Net.Sockets;
using Npgsql;

namespace SqlServerStandIn
{
	sealed class TdsSession
	{
		const byte SqlBatch = 0x01, Rpc = 0x03, Reply = 0x04, Attention = 0x06, Login = 0x10, TransactionManager = 0x0E, PreLogin = 0x12;
		const byte Done = 0xFD, DoneProc = 0xFE, DoneInProc = 0xFF;
		const ushort DoneMore = 0x01, DoneError = 0x02, DoneCount = 0x10, DoneAttention = 0x20;
		const ushort SelectCommand = 0xC1;
		const int SpExecuteSql = 10;

		class Parameter
		{
			public string Name;
			public bool Output;
			public TdsType Type;
			public object Value;
		}

		readonly TcpClient client;
		readonly NetworkStream stream;
		readonly string postgres;
		NpgsqlConnection db;
		NpgsqlTransaction transaction;
		long transactionId;
		int packetSize = 4096;
		MemoryStream reply;
		BinaryWriter w;

		public TdsSession(TcpClient client, string postgres)
		{
			this.client = client;
			stream = client.GetStream();
			this.postgres = postgres;
		}

		public void Run()
		{
			try
			{
				byte type, status;
				byte[] message;
				while ((message = ReadMessage(out type, out status)) != null)
				{
					reply = new MemoryStream();
					w = new BinaryWriter(reply, Encoding.Unicode);
					BinaryReader r = new BinaryReader(new MemoryStream(message), Encoding.Unicode);
					// A pooled connection handed out again starts with the reset flag: SQL Server then
					// ends what the last user left open.
					if ((status & 0x08) != 0 && transaction != null)
					{
						transaction.Dispose();
						transaction = null;
					}
					try
					{
						switch (type)
						{
							case PreLogin: WritePreLogin(); break;
							case Login: RunLogin(message); break;
							case SqlBatch: SkipHeaders(r); RunSql(Encoding.Unicode.GetString(message, (int)r.BaseStream.Position, message.Length - (int)r.BaseStream.Position), null); break;
							case Rpc: SkipHeaders(r); RunRpc(r); break;
							case TransactionManager: SkipHeaders(r); RunTransactionRequest(r); break;
							case Attention: WriteDone(Done, DoneAttention, 0, 0); break;
							default: throw new NotSupportedException("The SQL Server stand-in does not take TDS message type 0x" + type.ToString("X2") + ".");
						}
					}
					catch (Exception ex)
					{
						reply.SetLength(0);
						WriteError(ex is PostgresException ? ((PostgresException)ex).MessageText : ex.Message);
						WriteDone(type == Rpc ? DoneProc : Done, DoneError, 0, 0);
					}
					Send();
				}
			}
			catch (IOException)
			{
			}
			finally
			{
				if (db != null)
					db.Dispose();
				client.Close();
			}
		}

		#region Messages

		byte[] ReadMessage(out byte type, out byte status)
		{
			MemoryStream message = new MemoryStream();
			byte[] header = new byte[8];
			type = status = 0;
			do
			{
				if (!ReadExactly(header))
					return null;
				if (message.Length == 0)
				{
					type = header[0];
					status = header[1];
				}
				byte[] body = new byte[((header[2] << 8) | header[3]) - 8];
				if (!ReadExactly(body))
					return null;
				message.Write(body, 0, body.Length);
			}
			while ((header[1] & 0x01) == 0);
			return message.ToArray();
		}

		bool ReadExactly(byte[] buffer)
		{
			for (int read = 0, n; read < buffer.Length; read += n)
				if ((n = stream.Read(buffer, read, buffer.Length - read)) == 0)
					return false;
			return true;
		}

		/// <summary>Sends the reply in packets of the agreed size, the last one marked end of message.</summary>
		void Send()
		{
			byte[] data = reply.ToArray();
			int position = 0;
			byte packet = 1;
			do
			{
				int n = Math.Min(packetSize - 8, data.Length - position);
				byte last = (byte)(position + n == data.Length ? 1 : 0);
				byte[] header = { Reply, last, (byte)((n + 8) >> 8), (byte)(n + 8), 0, 0, packet++, 0 };
				stream.Write(header, 0, 8);
				stream.Write(data, position, n);
				position += n;
			}
			while (position < data.Length);
		}

		/// <summary>Batches, RPCs and transaction requests start with ALL_HEADERS (transaction descriptor, notifications).</summary>
		static void SkipHeaders(BinaryReader r)
		{
			int length = r.ReadInt32();
			r.BaseStream.Position += length - 4;
		}

		static string ReadBVarChar(BinaryReader r)
		{
			return new string(r.ReadChars(r.ReadByte()));
		}

		void WriteBVarChar(BinaryWriter to, string s)
		{
			to.Write((byte)s.Length);
			to.Write(Encoding.Unicode.GetBytes(s));
		}

		/// <summary>Writes a token whose body starts with its length in two bytes.</summary>
		void WriteToken(byte token, Action<BinaryWriter> body)
		{
			MemoryStream buffer = new MemoryStream();
			body(new BinaryWriter(buffer, Encoding.Unicode));
			w.Write(token);
			w.Write((ushort)buffer.Length);
			w.Write(buffer.ToArray());
		}

		void WriteEnvChange(byte type, string newValue, string oldValue)
		{
			WriteToken(0xE3, t => { t.Write(type); WriteBVarChar(t, newValue); WriteBVarChar(t, oldValue); });
		}

		void WriteEnvChange(byte type, byte[] newValue, byte[] oldValue)
		{
			WriteToken(0xE3, t => { t.Write(type); t.Write((byte)newValue.Length); t.Write(newValue); t.Write((byte)oldValue.Length); t.Write(oldValue); });
		}

		void WriteDone(byte token, ushort status, ushort command, long rows)
		{
			w.Write(token);
			w.Write(status);
			w.Write(command);
			w.Write(rows);
		}

		void WriteError(string message)
		{
			WriteToken(0xAA, t =>
			{
				t.Write(50000);
				t.Write((byte)1);
				t.Write((byte)16);
				t.Write((ushort)message.Length);
				t.Write(Encoding.Unicode.GetBytes(message));
				WriteBVarChar(t, "SqlServerStandIn");
				WriteBVarChar(t, "");
				t.Write(0);
			});
		}

		#endregion

		#region Pre-login and login

		/// <summary>Version 11.0, encryption not supported (so the client encrypts nothing), no instance, no MARS.</summary>
		void WritePreLogin()
		{
			byte[][] options = { new byte[] { 11, 0, 0x0C, 0x38, 0, 0 }, new byte[] { 2 }, new byte[] { 0 }, new byte[] { 0 } };
			byte[] tokens = { 0, 1, 2, 4 };
			int offset = options.Length * 5 + 1;
			for (int i = 0; i < options.Length; i++)
			{
				w.Write(tokens[i]);
				w.Write((byte)(offset >> 8));
				w.Write((byte)offset);
				w.Write((byte)0);
				w.Write((byte)options[i].Length);
				offset += options[i].Length;
			}
			w.Write((byte)0xFF);
			foreach (byte[] option in options)
				w.Write(option);
		}

		/// <summary>
		/// Any user and password are taken; the database asked for (Initial Catalog) is the PostgreSQL
		/// database, and the packet size asked for is agreed.
		/// </summary>
		void RunLogin(byte[] login)
		{
			NpgsqlConnectionStringBuilder target = new NpgsqlConnectionStringBuilder(postgres);
			int database = BitConverter.ToUInt16(login, 70);
			if (database > 0)
				target.Database = Encoding.Unicode.GetString(login, BitConverter.ToUInt16(login, 68), database * 2);
			db = new NpgsqlConnection(target.ConnectionString);
			db.Open();
			packetSize = BitConverter.ToInt32(login, 8);
			WriteEnvChange(1, db.Database, "master");
			WriteEnvChange(7, TdsType.DefaultCollation, new byte[0]);
			WriteEnvChange(4, packetSize.ToString(), packetSize.ToString());
			WriteToken(0xAD, t =>
			{
				t.Write((byte)1);
				t.Write(new byte[] { 0x74, 0, 0, 4 });
				WriteBVarChar(t, "SqlServerStandIn");
				t.Write(new byte[] { 11, 0, 0, 0 });
			});
			WriteDone(Done, 0, 0, 0);
		}

		#endregion

		#region SQL text, stored procedures, transactions

		void RunSql(string sql, IEnumerable<Parameter> parameters)
		{
			using (NpgsqlCommand command = new NpgsqlCommand(sql, db, transaction))
			{
				if (parameters != null)
					foreach (Parameter p in parameters)
						command.Parameters.AddWithValue(p.Name.TrimStart('@'), p.Value);
				using (NpgsqlDataReader reader = command.ExecuteReader())
				{
					do
					{
						if (reader.FieldCount > 0)
							WriteResult(reader, Done);
					}
					while (reader.NextResult());
					WriteDone(Done, DoneCount, 0, Math.Max(reader.RecordsAffected, 0));
				}
			}
		}

		void WriteResult(NpgsqlDataReader reader, byte doneToken)
		{
			TdsType[] types = new TdsType[reader.FieldCount];
			w.Write((byte)0x81);
			w.Write((ushort)types.Length);
			for (int i = 0; i < types.Length; i++)
			{
				types[i] = TdsType.For(reader.GetFieldType(i));
				w.Write(0);
				w.Write((ushort)0x01); // nullable
				types[i].Write(w);
				WriteBVarChar(w, reader.GetName(i));
			}
			long rows = 0;
			for (; reader.Read(); rows++)
			{
				w.Write((byte)0xD1);
				for (int i = 0; i < types.Length; i++)
					types[i].WriteValue(w, reader.GetValue(i));
			}
			WriteDone(doneToken, DoneMore | DoneCount, SelectCommand, rows);
		}

		void RunRpc(BinaryReader r)
		{
			string procedure = null;
			int nameLength = r.ReadUInt16();
			if (nameLength == 0xFFFF)
			{
				int id = r.ReadUInt16();
				if (id != SpExecuteSql)
					throw new NotSupportedException("The SQL Server stand-in does not run system procedure " + id + ".");
			}
			else
				procedure = new string(r.ReadChars(nameLength));
			r.ReadUInt16(); // option flags
			List<Parameter> parameters = new List<Parameter>();
			while (r.BaseStream.Position < r.BaseStream.Length)
			{
				Parameter p = new Parameter();
				p.Name = ReadBVarChar(r);
				p.Output = (r.ReadByte() & 0x01) != 0;
				p.Type = TdsType.Read(r);
				p.Value = p.Type.ReadValue(r);
				parameters.Add(p);
			}
			if (procedure == null) // sp_executesql: the statement, the declarations, then the values
				RunSql((string)parameters[0].Value, parameters.GetRange(2, parameters.Count - 2));
			else
				RunProcedure(procedure, parameters);
		}

		void RunProcedure(string procedure, List<Parameter> parameters)
		{
			string name = procedure.Substring(procedure.LastIndexOf('.') + 1).Trim('[', ']').ToLowerInvariant();
			HashSet<string> inputs = new HashSet<string>();
			using (NpgsqlCommand arguments = new NpgsqlCommand("SELECT p.parameter_name FROM information_schema.parameters p JOIN information_schema.routines f USING (specific_schema, specific_name) WHERE f.routine_name = @name AND p.parameter_mode IN ('IN', 'INOUT')", db, transaction))
			{
				arguments.Parameters.AddWithValue("name", name);
				using (NpgsqlDataReader reader = arguments.ExecuteReader())
					while (reader.Read())
						inputs.Add(reader.GetString(0));
			}
			NpgsqlCommand call = new NpgsqlCommand();
			StringBuilder sql = new StringBuilder("SELECT * FROM \"" + name + "\"(");
			foreach (Parameter p in parameters)
			{
				string argument = p.Name.TrimStart('@').ToLowerInvariant();
				if (!inputs.Contains(argument))
					continue;
				sql.Append(call.Parameters.Count == 0 ? "" : ", ").Append(argument).Append(" => @").Append(argument);
				call.Parameters.AddWithValue(argument, p.Value);
			}
			call.CommandText = sql.Append(")").ToString();
			call.Connection = db;
			// Cursors live only inside a transaction: without the client's, the call has its own.
			NpgsqlTransaction own = transaction == null ? db.BeginTransaction() : null;
			call.Transaction = transaction ?? own;
			try
			{
				int returnValue = 0;
				List<string> cursors = new List<string>();
				Dictionary<string, object> outputs = new Dictionary<string, object>();
				using (call)
				using (NpgsqlDataReader reader = call.ExecuteReader())
					if (reader.Read())
						for (int i = 0; i < reader.FieldCount; i++)
						{
							if (reader.GetDataTypeName(i) == "refcursor")
								cursors.Add(reader.GetString(i));
							else if (reader.GetName(i) == "retval")
								returnValue = reader.IsDBNull(i) ? 0 : Convert.ToInt32(reader.GetValue(i));
							else
								outputs[reader.GetName(i)] = reader.GetValue(i);
						}
				foreach (string cursor in cursors)
					using (NpgsqlCommand fetch = new NpgsqlCommand("FETCH ALL FROM \"" + cursor.Replace("\"", "\"\"") + "\"", db, call.Transaction))
					using (NpgsqlDataReader reader = fetch.ExecuteReader())
						WriteResult(reader, DoneInProc);
				if (own != null)
					own.Commit();
				w.Write((byte)0x79);
				w.Write(returnValue);
				for (int i = 0; i < parameters.Count; i++)
				{
					Parameter p = parameters[i];
					if (!p.Output)
						continue;
					object value;
					if (!outputs.TryGetValue(p.Name.TrimStart('@').ToLowerInvariant(), out value))
						value = p.Value;
					w.Write((byte)0xAC);
					w.Write((ushort)i);
					WriteBVarChar(w, p.Name);
					w.Write((byte)0x01);
					w.Write(0);
					w.Write((ushort)0);
					p.Type.Write(w);
					p.Type.WriteValue(w, value);
				}
				WriteDone(DoneProc, 0, 0, 0);
			}
			finally
			{
				if (own != null)
					own.Dispose();
			}
		}

		void RunTransactionRequest(BinaryReader r)
		{
			switch (r.ReadUInt16())
			{
				case 5: // begin
					if (transaction != null)
						throw new NotSupportedException("The SQL Server stand-in does not nest transactions.");
					transaction = db.BeginTransaction();
					WriteEnvChange(8, BitConverter.GetBytes(++transactionId), new byte[0]);
					break;
				case 7: // commit
					EndTransaction(true);
					break;
				case 8: // rollback
					EndTransaction(false);
					break;
				default:
					throw new NotSupportedException("The SQL Server stand-in does not take this transaction request.");
			}
			WriteDone(Done, 0, 0, 0);
		}

		void EndTransaction(bool commit)
		{
			if (transaction == null)
				throw new InvalidOperationException("No transaction is open.");
			try
			{
				if (commit)
					transaction.Commit();
				else
					transaction.Rollback();
			}
			finally
			{
				transaction.Dispose();
				transaction = null;
			}
			WriteEnvChange((byte)(commit ? 9 : 10), new byte[0], BitConverter.GetBytes(transactionId));
		}

		#endregion
	}
}
