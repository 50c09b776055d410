/*
 * Keeps nine text values, each read through its own RequestByteBuffer, plus an int counter;
 * ResetAll calls N on every buffer and sets the counter back to zero, and each getter returns its
 * buffer's J result.
 */
using System;

namespace App.Channels {
	internal sealed class SlotStore : ICloneable {
		private RequestByteBuffer titleBuffer = new RequestByteBuffer(), nameBuffer = new RequestByteBuffer(), urlBuffer = new RequestByteBuffer(), originBuffer = new RequestByteBuffer(), fileBuffer = new RequestByteBuffer(), memoBuffer = new RequestByteBuffer(), pathBuffer = new RequestByteBuffer(), infoBuffer = new RequestByteBuffer(), alphaBuffer = new RequestByteBuffer();
		private int counter = 0;

		public void ResetAll() {
			titleBuffer.N();
			nameBuffer.N();
			urlBuffer.N();
			originBuffer.N();
			counter = 0;
			fileBuffer.N();
			memoBuffer.N();
			pathBuffer.N();
			infoBuffer.N();
			alphaBuffer.N();
		}

		public String GetTitle() {
			return (titleBuffer.J());
		}

		public String GetName() {
			return (nameBuffer.J());
		}

		public String GetUrl() {
			return (urlBuffer.J());
		}

		public String GetOrigin() {
			return (originBuffer.J());
		}

		public int GetCounter() {
			return counter;
		}

		public String GetFile() {
			return (fileBuffer.J());
		}

		public String GetMemo() {
			return (memoBuffer.J());
		}

		public String GetPath() {
			return (pathBuffer.J());
		}

		public String GetInfo() {
			return (infoBuffer.J());
		}

		public String GetAlpha() {
			return (alphaBuffer.J());
		}

		/// <summary>
		/// MemberwiseClone copies the counter but only the references to the buffers, so a clone
		/// and its source share the same RequestByteBuffer objects; ResetAll on either reaches
		/// those shared buffers but zeroes only its own counter.
		/// </summary>
		public Object Clone() {
			Object o = this.MemberwiseClone();
			return o;
		}
	}
}
