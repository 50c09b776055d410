/*
 * Wraps two native QoS calls on NSSystem: one passes a flow update on only when a length or close
 * flag is set, the other closes a nonzero flow handle and clears it.
 */
namespace rno220L
{
	using System;
	using System.Net.Sockets;
	using nsoftware.Sys.Internal.Public;


	internal sealed class QosFlowHelper
	{
		public static void UpdateFlow(Socket s1, Socket s2, ref IntPtr iFlowReference, short cFlowReferenceLength, ref int iAddressLength, int bFlowReferenceCloseInProgress)
		{
			// The update is skipped only when both length and close flag are zero.
			bool b = cFlowReferenceLength == 0 && bFlowReferenceCloseInProgress == 0;
			if (!(b))
			{
				NSSystem.UpdateQOS(s1, s2, null, ref iFlowReference, cFlowReferenceLength, ref iAddressLength, bFlowReferenceCloseInProgress);
			}
		}

		public static void CloseFlow(ref IntPtr iFlowReference)
		{
			bool b = iFlowReference == IntPtr.Zero;
			if (!(b))
			{
				NSSystem.QOSCloseHandle(iFlowReference);
				// Clearing the caller's handle makes a repeated CloseFlow call do nothing.
				iFlowReference = IntPtr.Zero;
			}
		}
	}

}
