/*
 * Buffers key and value pairs in two parallel lists and later sends each pair to the owning
 * HttpTransport's J under the shared lock.
 */
using System.Net.Security;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography.Xml;
namespace App.Channels {
internal sealed class PendingRequestQueue {
  private HttpTransport transport = null;
  private object syncRoot = null;
  private int pendingState = 0;
  private ObjectList keys = new ObjectList();
  private ObjectList values = new ObjectList();
  internal PendingRequestQueue(HttpTransport owner, object lockObject) {
    transport = owner;
    syncRoot = lockObject;
  }
  internal void FlushPending() {
    lock (syncRoot) {
      // The state is read and cleared before sending, so IsEmpty reports true once a flush starts;
      // BufferPool.g runs on every call, even with nothing queued.
      var state = pendingState;
      pendingState = 0;
      if (state == 1) {
        for (var i = 0;
             i < values.Count;
             i++)
          transport.J(keys[i].ToString(), values[i].ToString());
        values.Clear();
        keys.Clear();
      }
      BufferPool.g(syncRoot);
    }
  }
  internal bool IsEmpty() {
    bool result = pendingState == 0;
    return result;
  }
  internal void Enqueue(string key, string value) {
    pendingState = 1;
    keys.Add(key);
    values.Add(value);
  }
} // PendingRequestQueue
} // App.Channels
