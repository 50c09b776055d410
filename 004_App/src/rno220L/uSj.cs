/*
 * Produces an OAuth authorization URL. It requires that hi.tz holds for neither client_id nor
 * client_secret, builds a uSR from the connection, gets the URL from uuN.t and emits it as one
 * row.
 */
using rno220L;

namespace rno220L {
	internal class uSj : gj
	{
		public void sj(CwN connection)
		{
			bool hasCredentials = !hi.tz(connection.Bh("client_id")) && !hi.tz(connection.Bh("client_secret"));
			if (!hasCredentials)
			{
				throw new hh("An OAuth Client ID and OAuth Client Secret must be specified.");
			}
			uSR authContext = new uSR(connection);
			string url = uuN.t(authContext, connection, true);
			connection.jm("url", url);
			connection.AO();
		}
		
		public string Ol()
		{
			string result = null;
			return result;
		}
	}
}
