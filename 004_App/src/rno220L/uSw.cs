/*
 * Receives a streamed HTTP response and feeds it into a JSON, XML or row parser, then counts
 * emitted rows and asks for the next page when more data may follow. The constructor picks and
 * configures the parser and registers itself with the request through request.Q. l appends each
 * data chunk to buffer and hands the buffer to the active parser, which calls back into ll or lq
 * for finished rows. PushRow numbers lines, counts records, sets the next start position on the
 * PageProvider at most once, and emits the row. r finishes whichever parser is active, and w
 * returns any EL caught while parsing.
 */
using System;
using rno220L;

namespace rno220L {
	internal class uSw : YC, YY, CK, CR
	{
		private CwN connection = null;
		
		private uB xmlParser = null;
		
		private Cg jsonParser = null;
		
		private uSd rowParser = null;
		
		/// <summary>
		/// Holds an EL thrown while parsing inside the data callback; the error is kept here
		/// instead of being rethrown, and w reads it back.
		/// </summary>
		private EL error = null;
		
		private hY buffer = new hY();
		
		/// <summary>
		/// Start position of the next page: startposition plus maxresults, taken from the first row
		/// that sets pageSize.
		/// </summary>
		private int nextStart = 0;
		
		private int pageSize = 0;
		
		/// <summary>
		/// A page shorter than this is treated as the last one; the chunksize setting replaces 500.
		/// </summary>
		private int chunkSize = 500;
		
		/// <summary>
		/// Records counted so far; it starts from the page setting when one is given.
		/// </summary>
		private int rowCount = 0;
		
		/// <summary>
		/// A value of -1, or anything below 1, turns off the limit check in PushRow.
		/// </summary>
		private int limit = -1;
		
		private int unusedIndex = -1;
		
		private int lineNumber = 0;
		
		/// <summary>
		/// The id of the record whose lines are being numbered, so that several line rows of one
		/// record count once.
		/// </summary>
		private string currentId = "";
		
		private string lineKey = "";
		
		/// <summary>
		/// Set once the next page has been requested and never cleared, so each instance requests
		/// at most one page.
		/// </summary>
		private bool nextPageSet = false;
		
		internal uSw(CwN connection, string rootPath, string sourceName, string sourceOptions, uEX.nO request, CBu columnMap, CBu settings, bool parseDocument, string format)
		{
			this.connection = connection;
			// With parseDocument, a JSON or XML document parser is configured from settings and
			// columnMap rooted at rootPath; otherwise uSd reads rows from sourceName.
			if (parseDocument)
			{
				if (format.Equals("json"))
				{
					this.jsonParser = new Cg(connection);
					this.jsonParser.M(true);
					this.jsonParser.MC(false);
					this.jsonParser.MM(false);
					this.jsonParser.Z(Cg.zx);
					this.jsonParser.d(settings);
					this.jsonParser.S(request.cof.M());
					this.jsonParser.i(this);
					if (!hi.tz(connection.Bh("pushonaggregate")))
					{
						this.jsonParser.o(rootPath + "/" + connection.Bh("pushonaggregate"));
					}
					this.jsonParser.C(columnMap, rootPath, true);
				}
				else
				{
					this.xmlParser = new uB(connection);
					this.xmlParser.S(true);
					this.xmlParser.P(false);
					this.xmlParser.b(uB.T);
					this.xmlParser.d(settings);
					this.xmlParser.y(false);
					this.xmlParser.L(this);
					this.xmlParser.U(request.cof.M());
					// The XML parser is given both the aggregate path and its GroupLineDetail/Line
					// path, whereas the JSON parser gets the aggregate path alone.
					if (!hi.tz(connection.Bh("pushonaggregate")))
					{
						YaZ<string> paths = new YaZ<string>();
						paths.Add(rootPath + "/" + connection.Bh("pushonaggregate"));
						paths.Add(rootPath + "/" + connection.Bh("pushonaggregate") + "/GroupLineDetail/Line");
						this.xmlParser.M(paths);
					}
					this.xmlParser.N(columnMap, rootPath, true);
				}
				if (!hi.tz(connection.Bh("limit")) && this.limit == -1)
				{
					this.limit = hi.to(connection.Bh("limit"));
				}
				if (!hi.tz(connection.Bh("chunksize")))
				{
					this.chunkSize = hi.to(connection.Bh("chunksize"));
				}
				if (!hi.tz(connection.Bh("page")))
				{
					this.rowCount = hi.to(connection.Bh("page"));
				}
				if (!hi.tz(connection.Bh("linekey")))
				{
					this.lineKey = connection.Bh("linekey").ToLower();
				}
			}
			else
			{
				this.rowParser = new uSd(connection);
				this.rowParser.H(sourceName, sourceOptions);
				if (!hi.tz(connection.Bh("pushonaggregate")))
				{
					this.rowParser.e(connection.Bh("pushonaggregate"));
				}
				if (!hi.tz(connection.Bh("linekey")))
				{
					this.rowParser.o(connection.Bh("linekey"));
				}
			}
			// Registration comes last, after the parser is fully configured.
			request.Q(this);
		}
		
		public EL w()
		{
			EL result = this.error;
			return result;
		}
		
		/// <summary>
		/// Exactly one of the three parsers is non-null, and this finishes that one.
		/// </summary>
		public void r()
		{
			if (this.jsonParser != null)
			{
				this.jsonParser.t();
				return;
			}
			if (this.xmlParser != null)
			{
				this.xmlParser.L();
				return;
			}
			this.rowParser.P();
		}
		
		/// <summary>
		/// These callback members exist for the implemented interfaces and do nothing.
		/// </summary>
		public void V(int a, string b)
		{
		}
		
		public void p(string a, int b, string c)
		{
		}
		
		public void B(int a, string b)
		{
		}
		
		public void p(int a)
		{
		}
		
		public void A(int a, string b)
		{
		}
		
		public void E(int a, string b, string c)
		{
		}
		
		public void h(string a, string b)
		{
		}
		
		public void X(string a, bool[] b)
		{
		}
		
		public void l(byte[] a, string b, string c, string f, bool[] g)
		{
		}
		
		public void E(string a)
		{
		}
		
		public void q(string a, string b, string c, string f, string g, bool k)
		{
		}
		
		public void V(int a)
		{
		}
		
		public void V(string a, int b, string c)
		{
		}
		
		/// <summary>
		/// Only kind 1 carries response data; other kinds are ignored. Each chunk is appended to
		/// buffer before buffer.a() goes to the active parser, and an EL raised during parsing is
		/// stored in error instead of leaving the callback.
		/// </summary>
		public void l(int kind, long position, int length, byte[] data)
		{
			if (kind == 1)
			{
				try
				{
					this.buffer.e(data);
					if (this.jsonParser != null)
					{
						this.jsonParser.C(this.buffer.a());
					}
					else
					{
						if (this.xmlParser != null)
						{
							this.xmlParser.k(this.buffer.a());
						}
						else
						{
							this.rowParser.t(this.buffer.a());
						}
					}
				}
				catch (EL ex)
				{
					this.error = ex;
				}
			}
		}
		
		public void ll(CwN row)
		{
			this.PushRow(row);
		}
		
		/// <summary>
		/// Each CRg is loaded into the connection's Aq() object and pushed through the shared
		/// connection, so rows are emitted one after another on the same object.
		/// </summary>
		public void lq(YaZ<CRg> rows)
		{
			foreach (CRg current in rows)
			{
				this.connection.Aq().Aj(true);
				this.connection.Aq().Ag(current.AB());
				this.connection.Aq().AI(current.AA());
				this.PushRow(this.connection);
			}
		}
		
		/// <summary>
		/// Without a linekey, every row counts as one record. With one, rows that share an id count
		/// once and their line numbers are tracked: the largest line_grouplinedetail_line_id or
		/// linekey value seen is kept, and a row lacking both gets the next number. For id A with
		/// line keys 1 and 2, a third A row without a key gets 3; a new id resets the number to 0.
		/// </summary>
		private void PushRow(CwN row)
		{
			if (hi.tz(this.lineKey))
			{
				this.rowCount++;
			}
			else
			{
				string id = this.connection.Aq().Al("id");
				if (!hi.tz(id) && !this.currentId.Equals(id))
				{
					this.rowCount++;
					this.currentId = id;
					this.lineNumber = 0;
				}
				if (!hi.tz(this.connection.Aq().Al("line_grouplinedetail_line_id")))
				{
					int number = int.Parse(this.connection.Aq().Al("line_grouplinedetail_line_id"));
					if (number > this.lineNumber)
					{
						this.lineNumber = number;
					}
				}
				else
				{
					if (!hi.tz(this.connection.Aq().Al(this.lineKey)))
					{
						int number = int.Parse(this.connection.Aq().Al(this.lineKey));
						if (number > this.lineNumber)
						{
							this.lineNumber = number;
						}
					}
					else
					{
						row.jm(this.lineKey, string.Concat(++this.lineNumber));
					}
				}
			}
			// pageSize comes from maxresults on the first row that has it, and nextStart is
			// startposition plus pageSize, so startposition 1 and maxresults 500 give 501. While
			// maxresults is absent, this block runs again on every row.
			if (this.pageSize == 0)
			{
				int start = 0;
				if (!hi.tz(row.Aq().Al("maxresults")))
				{
					this.pageSize = hi.to(row.Aq().Al("maxresults"));
				}
				if (!hi.tz(row.Aq().Al("startposition")))
				{
					start = hi.to(row.Aq().Al("startposition"));
				}
				this.nextStart = start + this.pageSize;
			}
			// The next page is requested unless rowCount or nextStart has reached a positive
			// limit, or the page is shorter than chunkSize. With chunkSize 500, pageSize 500 and
			// no limit, start 501 is requested. A pageSize of 200 requests nothing, and so does a
			// limit of 300 with nextStart 501.
			if (!this.nextPageSet && !(((this.rowCount >= this.limit || this.nextStart >= this.limit) && this.limit >= 1) || this.pageSize < this.chunkSize))
			{
				YFF pageProvider = (YFF)this.connection.BY("PageProvider");
				pageProvider.lT(hi.ta(this.nextStart));
				this.nextPageSet = true;
			}
			// Every row is emitted, whatever the paging decision.
			row.AO();
		}
	}
}
