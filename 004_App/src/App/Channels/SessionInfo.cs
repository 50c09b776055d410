/*
 * Holds the data needed to resume a TLS session: the id, the master secret, the creation time from
 * Clock.b(), the server name and optional ticket fields (lifetime, age offset, nonce, ticket and
 * early-data limit). Validity depends on whether a ticket is present, and the cache key is derived
 * from the session id. The five-argument Update resets the age offset, nonce and early-data limit
 * to their defaults.
 */
using System;
namespace App.Channels
{
	internal sealed class SessionInfo
	{
		private byte[] sessionId;
		private byte[] masterSecret;
		private long created;
		private string serverName;
		private long lifetime = 0L;
		private long ageAdd = 0L;
		private byte[] nonce = EmptyBuffers.K;
		private byte[] ticket = EmptyBuffers.K;
		private int maxEarlyData = 0;
		public SessionInfo(byte[] sessionId, byte[] masterSecret)
		{
			this.sessionId = sessionId;
			this.masterSecret = masterSecret;
			this.created = Clock.b();
		}
		public void Update(byte[] sessionId, byte[] masterSecret, byte[] ticket, long lifetime, string serverName)
		{
			this.Update(sessionId, masterSecret, ticket, lifetime, 0L, EmptyBuffers.K, serverName, 0);
		}
		public void Update(byte[] sessionId, byte[] masterSecret, byte[] ticket, long lifetime, long ageAdd, byte[] nonce, string serverName, int maxEarlyData)
		{
			this.sessionId = sessionId;
			this.masterSecret = masterSecret;
			// Each Update restarts the creation time, so both the validity window and the age
			// count from the latest update.
			this.created = Clock.b();
			this.serverName = serverName;
			this.lifetime = lifetime;
			this.ageAdd = ageAdd;
			this.nonce = nonce;
			this.ticket = ticket;
			this.maxEarlyData = maxEarlyData;
		}
		public byte[] GetSessionId()
		{
			return this.sessionId;
		}
		public byte[] GetMasterSecret()
		{
			return this.masterSecret;
		}
		public bool HasTicketInfo()
		{
			// True when there is a positive age offset or a non-empty nonce; a ticket alone does
			// not count.
			return this.ageAdd > 0L || this.nonce.Length > 0;
		}
		public byte[] GetTicket()
		{
			return this.ticket;
		}
		public byte[] GetNonce()
		{
			return this.nonce;
		}
		public long GetAge()
		{
			// Elapsed time since creation plus the ageAdd offset.
			return Clock.b() - this.created + this.ageAdd;
		}
		public int GetMaxEarlyData()
		{
			return this.maxEarlyData;
		}
		public void SetServerName(string name)
		{
			this.serverName = name;
		}
		public bool MatchesServerName(string name)
		{
			bool result;
			if (name != null)
			{
				result = name.Equals(this.serverName);
			}
			else
			{
				result = false;
			}
			return result;
		}
		public string GetKey()
		{
			return SessionInfo.ComputeKey(this.sessionId);
		}
		public bool IsValid()
		{
			bool result;
			// With a ticket, the session lasts lifetime × 1000 on Clock.b()'s scale from creation.
			// Without a ticket, it needs a non-empty session id and lasts a fixed 36000000 on the
			// same scale.
			if (this.ticket.Length > 0)
			{
				result = (Clock.b() < this.created + this.lifetime * 1000L);
			}
			else if (this.sessionId == null || this.sessionId.Length == 0)
			{
				result = false;
			}
			else
			{
				result = (Clock.b() < this.created + 36000000L);
			}
			return result;
		}
		public bool IsOlderThan(SessionInfo other)
		{
			bool result;
			if (other == null)
			{
				result = true;
			}
			else
			{
				result = (this.created < other.created);
			}
			return result;
		}
		public static string ComputeKey(byte[] sessionId)
		{
			return ByteHelper.JI(Hashing.i(sessionId, true));
		}
		/// <summary>
		/// Compares the length first, then each byte, returning false at the first difference.
		/// </summary>
		public bool MatchesSessionId(byte[] id)
		{
			bool result;
			if (id.Length != this.sessionId.Length)
			{
				result = false;
			}
			else
			{
				for (int i = 0; i < id.Length; i++)
				{
					if (id[i] != this.sessionId[i])
					{
						result = false;
						return result;
					}
				}
				result = true;
			}
			return result;
		}
	}
}
