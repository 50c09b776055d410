/*
 * Holds one direction of record protection: a cipher from CipherSuite built for the current
 * direction, a protocol version, an active flag and a running sequence number. SetOutbound must
 * come before SetCipher, because the direction is fixed when the cipher is created. Initialize,
 * Update and GetState all go to that cipher, so a SetCipher call has to happen first.
 */
namespace App.Channels
{
	internal sealed class RecordProtection
	{
		private bool active = false;
		public CipherSuite cipher;
		private int version;
		private long sequenceNumber = 0L;
		/// <summary>
		/// Defaults to true; both SetCipher overloads read this value when they create the cipher.
		/// </summary>
		private bool outbound = true;
		public void SetOutbound(bool value)
		{
			this.outbound = value;
		}
		public void SetCipher(int suiteId)
		{
			this.cipher = CipherSuite.N(suiteId, this.outbound);
		}
		public void SetCipher(CipherSuite suite)
		{
			this.cipher = suite.b(this.outbound);
		}
		public int GetVersion()
		{
			return this.version;
		}
		public void SetVersion(int value)
		{
			this.version = value;
		}
		/// <summary>
		/// Turning protection on restarts the sequence at 0, so the first record after activation
		/// is numbered 0.
		/// </summary>
		public void Activate()
		{
			this.active = true;
			this.sequenceNumber = 0L;
		}
		public bool IsActive()
		{
			return this.active;
		}
		/// <summary>
		/// Returns the current number and then increments it: calls give 0, 1, 2 and so on.
		/// </summary>
		public long NextSequenceNumber()
		{
			long result = this.sequenceNumber;
			this.sequenceNumber += 1L;
			return result;
		}
		public void Initialize(byte[] key)
		{
			this.cipher.c(key);
		}
		public void Initialize(byte[] key, byte[] iv)
		{
			this.cipher.s(key, iv);
		}
		public void Update(byte[] data)
		{
			this.cipher.M(data);
		}
		public byte[] GetState()
		{
			return this.cipher.g();
		}
	}
}
