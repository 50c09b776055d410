/*
 * Applies QoS settings to a socket pair, filling qosHandle and flowId by ref; ReleaseQosHandle
 * later closes that handle and zeroes it, so repeat releases do nothing.
 */
using System;
using nsoftware.Sys.Internal;
using System.Runtime.CompilerServices;
namespace App.Channels {
	sealed class SocketQosControl {
		public static void ApplyQos(System.Net.Sockets.Socket socket, System.Net.Sockets.Socket remoteSocket, ref nint qosHandle, short trafficType, ref int flowId, int priority) {
			// The update is skipped only when both trafficType and priority are zero.
			if (!((trafficType == 0 && priority == 0))) {
				nsoftware.Sys.Internal.Public.NSSystem.UpdateQOS(socket, remoteSocket, null, ref qosHandle, trafficType, ref flowId, priority);
			}
		}
		public static void ReleaseQosHandle(ref nint qosHandle) {
			if ((qosHandle != IntPtr.Zero)) {
				nsoftware.Sys.Internal.Public.NSSystem.QOSCloseHandle(qosHandle);
				qosHandle = IntPtr.Zero;
			}
		}
	}
}
