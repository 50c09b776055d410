/*
 * Passes every write straight to the target stream's g with a false flag. Finish makes one last
 * zero-length g call with a true flag, wrapping any error, then calls SGG on the target if
 * closeOnFinish was set.
 */
using System;

namespace App.Channels
{
	internal sealed class TransformWriter : WriterBase
	{
		private TargetStream target;
		private bool closeTarget = false;
		public TransformWriter(TargetStream stream, bool closeOnFinish)
		{
			target = stream;
			closeTarget = closeOnFinish;
		}
		public override void WriteByte(int value)
		{
			TransformWriter writer = this;
			byte[] buffer = new byte[1];
			// The cast keeps only the low 8 bits, so 0x1FF is sent as 0xFF.
			buffer[0] = (byte)value;
			writer.Write(buffer, 0, 1);
		}
		public override void Write(byte[] buffer, int offset, int count)
		{
			target.g(buffer, offset, count, false);
		}
		public override void Finish()
		{
			try
			{
				try
				{
					target.g(EmptyBuffers.K, 0, 0, true);
				}
				catch (Exception ex)
				{
					throw new StreamWrapperException(ex);
				}
			}
			finally
			{
				// This runs in finally, so SGG is still called when the last g call throws.
				bool keepOpen = !closeTarget;
				if (!keepOpen)
				{
					target.SGG();
				}
			}
		}
	}
}
