/*
 * Keeps SessionInfo objects in a Hashtable keyed by SessionInfo.ComputeKey of the session id, with
 * every access holding syncRoot. Add stores the session, then runs Evict once the BufferPool.r
 * count exceeds 200; Find hands back only sessions that are still valid.
 */
using System.Collections;
using System.Collections.Generic;
using System.Threading;
namespace App.Channels
{
	internal sealed class SessionCache
	{
		private Hashtable sessions = new Hashtable();
		private object syncRoot = new object();
		private int capacity = 200;
		public void Add(SessionInfo session)
		{
			object lockObject = null;
			bool lockTaken = false;
			bool flag2;
			try
			{
				Monitor.Enter(lockObject = this.syncRoot, ref lockTaken);
				// A session with the same key replaces the earlier one, because the key comes only
				// from the session id.
				BufferPool.a(this.sessions, session.GetKey(), session);
				flag2 = (BufferPool.r(this.sessions) <= this.capacity);
				if (!flag2)
				{
					this.Evict();
				}
			}
			finally
			{
				flag2 = (lockTaken == false);
				if (!flag2)
				{
					Monitor.Exit(lockObject);
				}
			}
		}
		public SessionInfo Find(byte[] sessionId)
		{
			object lockObject = null;
			bool lockTaken = false;
			bool flag2;
			SessionInfo result;
			try
			{
				Monitor.Enter(lockObject = this.syncRoot, ref lockTaken);
				string text = SessionInfo.ComputeKey(sessionId);
				SessionInfo session = (SessionInfo)BufferPool.Y(this.sessions, text);
				if (session != null)
				{
					// An expired session has its slot set to null and is reported as not found, so
					// callers never get back a stale session.
					flag2 = (!session.IsValid());
					if (flag2)
					{
						BufferPool.a(this.sessions, text, null);
						session = null;
					}
				}
				result = session;
			}
			finally
			{
				flag2 = (lockTaken == false);
				if (!flag2)
				{
					Monitor.Exit(lockObject);
				}
			}
			return result;
		}
		/// <summary>
		/// Runs only from Add while the lock is held. It clears the single oldest session plus
		/// every expired one; since IsOlderThan(null) is true, the first live session becomes the
		/// starting candidate for oldest.
		/// </summary>
		private void Evict()
		{
			SessionInfo oldest = null;
			IEnumerator enumerator = BufferPool.D(this.sessions);
			ObjectList expired = new ObjectList();
			while (enumerator.MoveNext())
			{
				string text = (string)enumerator.Current;
				SessionInfo session = (SessionInfo)BufferPool.Y(this.sessions, text);
				if (session != null)
				{
					if (!session.IsValid())
					{
						expired.Add(text);
					}
					if (session.IsOlderThan(oldest))
					{
						oldest = session;
					}
				}
			}
			if (oldest != null)
			{
				BufferPool.a(this.sessions, oldest.GetKey(), null);
			}
			for (int i = 0; i < expired.Count; i++)
			{
				BufferPool.a(this.sessions, (string)expired[i], null);
			}
		}
	}
}
