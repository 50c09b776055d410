/*
 * Owns a CertificateStore created with the shared lock and disposes it before its base; Finish
 * reruns the store's pE, FN and FL calls. The owner is kept only when it is a DisposableSource.
 */
using System.Net.Security;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography.Xml;
namespace App.Channels {
internal sealed class ResourceOwner : StreamWrapperBase {
  private CertificateStore store = null;
  private DisposableSource source = null;
  public ResourceOwner(object owner, object syncRoot) : base(syncRoot) {
    if (owner is DisposableSource)
      source = ((DisposableSource)owner);
    store = new CertificateStore(null, syncRoot);
  }
  public override void Dispose(bool disposing) {
    if (store != null)
      store.Dispose();
    base.Dispose(disposing);
  }
  public void Finish() {ResetStore();}
  private void ResetStore() {
    store.pE();
    store.FN(true);
    store.FL(true);
  }
} // ResourceOwner
} // App.Channels
