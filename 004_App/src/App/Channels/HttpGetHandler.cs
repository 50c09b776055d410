/*
 * Collects incoming data from a connection and, once a final chunk arrives while the handler is
 * active, hands GET requests to the owning HttpTransport together with the connection id. Connect
 * calls WaitUntilIdle first, which clears the active flag so data arriving meanwhile is ignored;
 * SetActive(true) must therefore follow Connect before any data is handled.
 */
using System.Net.Security;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography.Xml;
namespace App.Channels {
internal sealed class HttpGetHandler : HttpListenerBase {
  private HttpTransport transport = null;
  private bool active = false;
  private RequestByteBuffer requestBuffer = new RequestByteBuffer();
  public HttpGetHandler(HttpTransport owner, object syncRoot) : base(owner, syncRoot) {
    transport = owner;
    wi(true);
    Jr(65536);
  }

  public void SetActive(bool value) {
    active = value;
  }

  public bool IsActive() {
    bool result = active;
    return result;
  }
  public void Connect(string ip, int port) {
    WaitUntilIdle();
    TI();
    if (!ByteHelper.Jv(ip))
      Td(ip);
    Y(true);
    OR(true);
    TI(true);
  }
  public void WaitUntilIdle() {
    active = false;
    TI(false);
    ((ConnectionBase)this).b(false, false);
    // Polls HM, giving the transport's TO a turn on each pass, until HM reports true.
    while (!(HM())) {
      transport.TO();
      TU(20);
    }
    OR(false);
  }
  protected internal override void OnDataReceived(string connectionId, byte[] data, bool isFinal) {
    if (!active ||
        !(data.Length > 0))
      return;
    requestBuffer.X(data);
    // Non-final chunks are only buffered; the request is examined once the final chunk arrives.
    if (!isFinal)
      return;
    if (requestBuffer.mb("GET ")) {
      // Returning here skips the N call below, so the buffered bytes stay in requestBuffer.
      if ((requestBuffer.Y() <= 5) ||
          (requestBuffer.a(" ", 5) < 0))
        return;
      // 4 is the length of "GET ".
      requestBuffer.w(4, requestBuffer.mo(" "));
      transport.J(connectionId, requestBuffer.J());
    }
    requestBuffer.N();
  }
  protected internal override bool AllowReceive() {
    bool result = true;
    return result;
  }
  protected internal override void AcceptClientCertificate(string host, int port, bool[] accept) {
    accept[0] = true;
  }
} // HttpGetHandler
} // App.Channels
