/*
 * Most members pass their call straight to Inner; only Reset and Rebind add work of their own.
 * Rebind clears out any handle it still holds before Inner binds to the new target.
 */
using System.Collections.Generic;

namespace App.Channels {
    internal sealed class DelegatingChannel : ChannelBase, IChannel {
        public void SetPaused(bool paused) {
            Inner.SetPaused(paused);
        }

        public void SetMuted(bool muted) {
            Inner.SetMuted(muted);
        }

        /// <summary>
        /// Base state is reset first, then Inner's.
        /// </summary>
        public override void Reset() {
            base.Reset();
            Inner.Reset();
        }

        public void Rebind(ChannelTarget target) {
            // A Handle of 0 means nothing is bound, so the teardown below is skipped.
            bool m = Handle == 0L;
            if (!m) {
                CodeWriter.Unregister(Handle);
                HandleRegistry.Remove(Handle);
                Inner.ReleaseHandle(Handle);
                Inner.Detach();
                // Zeroing Handle means a second Rebind won't unregister or release the old handle
                // again.
                Handle = 0L;
            }
            Inner.Rebind(target);
        }

        public void Write(byte[] buffer, int offset, int count) {
            Inner.Write(buffer, offset, count);
        }

        public void SetMode(int mode) {
            Inner.SetMode(mode);
        }

        public void SetLevel(int level) {
            Inner.SetLevel(level);
        }

        public void Start() {
            Inner.Start();
        }

        public void Stop() {
            Inner.Stop();
        }

        public void SetLabel(string label) {
            Inner.SetLabel(label);
        }

        public void ReleaseHandle(long handle) {
            Inner.ReleaseHandle(handle);
        }
    }
}
