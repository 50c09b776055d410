/*
 * Configures an OAuth 2.0 context for the Intuit token and authorization endpoints, from either a
 * settings object or the connection, then prepares and sends HTTP requests with it. b turns the
 * parameters into a query string, attaches any body, optionally signs the request through uuN.a
 * and sets the final URL. j calls b, performs the GET or POST, and turns failures into a retry
 * signal or a more detailed error. The two constructors set the same OAuth values in the same
 * order, but only the connection-based one also applies timeout, certificate, firewall and proxy
 * settings.
 */
using System;
using System.Collections;
using rno220L;

namespace rno220L {
	internal class uSR : uuK
	{
		internal CwN K;
		internal CRg n;
		
		/// <summary>
		/// Every OAuth value is read from settings through Al; among the option reads, only
		/// iscdataapp comes from the connection.
		/// </summary>
		public uSR(CwN connection, CRg settings)
		{
			this.K = connection;
			this.n = settings;
			CBu extraParams = new CBu();
			this.Yz(connection);
			this.L("2.0");
			this.k(this.n.Al("client_id"));
			base.i(this.n.Al("client_secret"));
			this.Q("https://oauth.platform.intuit.com/oauth2/v1/tokens/bearer");
			this.nE(hi.Mj(this.n.Al("grant_type"), "code"));
			this.TQ(hi.ML(connection.Bh("iscdataapp"), false));
			string scope = this.n.Al("scope");
			if (!hi.tz(scope))
			{
				extraParams.b("scope", scope);
			}
			extraParams.b("state", hi.Mj(this.n.Al("state"), hi.i()));
			this.nx(extraParams);
			// Unless hi.tz holds for auth_url, its value replaces the appcenter authorization
			// endpoint.
			if (!hi.tz(this.n.Al("auth_url")))
			{
				this.x(this.n.Al("auth_url"));
			}
			else
			{
				this.x("https://appcenter.intuit.com/connect/oauth2");
			}
			if (!hi.tz(this.n.Al("callback_url")))
			{
				this.v(this.n.Al("callback_url"));
			}
			// The comparison ignores letter case because the value is uppercased first. For any
			// mode but APP (Web, for example), the stored token, refresh token and verifier are
			// loaded; APP mode leaves them unset here.
			string authMode = hi.Mj(this.n.Al("authmode"), "Web").ToUpper();
			if (!authMode.Equals("APP"))
			{
				this.nn(this.n.Al("token"));
				this.YB(this.n.Al("refresh_token"));
				this.P(this.n.Al("verifier"));
			}
			this.Yu(this.n.Al("logfile"));
			this.YO(this.n.Al("verbosity"));
		}
		
		/// <summary>
		/// Follows the same sequence as the settings-based constructor, but every value comes from
		/// the connection through Bh and the network options below are applied as well; K is set
		/// while n stays null.
		/// </summary>
		internal uSR(CwN connection)
		{
			this.K = connection;
			CBu extraParams = new CBu();
			this.Yz(connection);
			this.L("2.0");
			this.k(connection.Bh("client_id"));
			base.i(connection.Bh("client_secret"));
			this.Q("https://oauth.platform.intuit.com/oauth2/v1/tokens/bearer");
			this.nE(hi.Mj(connection.Bh("grant_type"), "code"));
			this.TQ(hi.ML(connection.Bh("iscdataapp"), false));
			string scope = connection.Bh("scope");
			if (!hi.tz(scope))
			{
				extraParams.b("scope", scope);
			}
			extraParams.b("state", hi.Mj(connection.Bh("state"), hi.i()));
			this.nx(extraParams);
			if (!hi.tz(connection.Bh("auth_url")))
			{
				this.x(connection.Bh("auth_url"));
			}
			else
			{
				this.x("https://appcenter.intuit.com/connect/oauth2");
			}
			if (!hi.tz(connection.Bh("callback_url")))
			{
				this.v(connection.Bh("callback_url"));
			}
			string authMode = hi.Mj(connection.Bh("authmode"), "Web").ToUpper();
			if (!authMode.Equals("APP"))
			{
				this.nn(connection.Bh("token"));
				this.YB(connection.Bh("refresh_token"));
				this.P(connection.Bh("verifier"));
			}
			this.Yu(connection.Bh("logfile"));
			this.YO(connection.Bh("verbosity"));
			this.Yx(hi.MG(connection.Bh("webservertimeout"), 120));
			this.YF(connection.Bh("SSLCert"));
			this.Ym(connection.Bh("firewall_server"));
			this.YP(connection.Bh("firewall_type"));
			this.Yj(connection.Bh("firewall_user"));
			this.YA(connection.Bh("firewall_password"));
			this.YL(connection.Bh("firewall_port"));
			this.YH(connection.Bh("proxy_auto"));
			this.YG(connection.Bh(""));
			this.YC(connection.Bh("proxy_ssltype"));
			this.YR(connection.Bh("proxy_server"));
			this.Yk(connection.Bh("proxy_user"));
			this.YD(connection.Bh("proxy_password"));
			this.Yi(connection.Bh("proxy_port"));
		}
		
		/// <summary>
		/// Prepares a request without sending it. Each parameter is written as key=value&amp; in
		/// enumeration order. For parameters a=1 and b=2 the builder holds a=1&amp;b=2&amp;, and
		/// the range ending at r()-1 drops the trailing &amp;, giving url?a=1&amp;b=2. With null or
		/// zero parameters the URL is left unchanged.
		/// </summary>
		public void b(uEX.nO request, string method, string url, CBu parameters, string edition, string body, bool signRequest, string headerValue)
		{
			request.coe.WU("UserAgent=EvdeFen Data Provider Engine - www.evdefen.com - Accepts: gzip");
			request.coe.v(headerValue);
			string query = "";
			if (parameters != null && parameters.d() != 0)
			{
				CBB builder = new CBB();
				IDictionaryEnumerator enumerator = parameters.GetEnumerator();
				try
				{
					while (enumerator.MoveNext())
					{
						DictionaryEntry entry = (DictionaryEntry)enumerator.Current;
						builder.AR(entry.Key.ToString() + "=");
						builder.AR(entry.Value.ToString());
						builder.AR("&");
					}
				}
				finally
				{
					IDisposable disposable = enumerator as System.IDisposable;
					if (disposable != null)
					{
						disposable.Dispose();
					}
				}
				query = CBK.S(builder, 0, builder.r() - 1);
			}
			url = url + ((query.Length > 0) ? ("?" + query) : "");
			if (!hi.tz(body))
			{
				request.cof.H(body);
			}
			method = method.ToUpper();
			// Signing comes after the query is appended and the method is uppercased, so the
			// signature covers the full URL including its parameters.
			if (signRequest)
			{
				request.coe.K(uuN.a(this, method, url));
			}
			request.coe.Hn(url);
		}
		
		/// <summary>
		/// Sends the request that b prepared and returns the text from request.L(). Only GET and
		/// POST are executed here; other methods are prepared but not sent.
		/// </summary>
		public string j(uEX.nO request, string method, string url, CBu parameters, string edition, string body, bool signRequest, string headerValue)
		{
			this.b(request, method, url, parameters, edition, body, signRequest, headerValue);
			try
			{
				if (hi.MH(method, "GET"))
				{
					request.cof.C();
				}
				else
				{
					if (method.Equals("POST"))
					{
						request.cof.R();
					}
				}
			}
			catch (EL ex)
			{
				string responseText = request.L();
				// A 429 status becomes an hj retry signal whose delay is the retry-after header in
				// seconds times 1000, so retry-after 5 gives 5000 ms; 1 is the second argument to
				// hi.MG, giving 1000 ms if that value is used.
				if (request.cof.L() == 429)
				{
					hj retry = new hj("429", "Retry this request");
					int delay = hi.MG((string)request.cof.j().o("retry-after"), 1) * 1000;
					retry.w(delay);
					throw retry;
				}
				// A 500 response that has a body is rethrown with that body appended to the
				// original message. Other failures propagate as caught.
				if (request.cof.L() == 500 && !hi.tz(responseText))
				{
					throw new EL("QuickBooksOAuthContext", ex.y() + ": " + responseText);
				}
				throw ex;
			}
			string result = request.L();
			return result;
		}
	}
}
