/*
 * Pairs an integer tag with a byte payload; the reader constructor reads tag, length and that many
 * bytes, and Serialize writes tag, length and payload in the same order.
 */
using System.Net.Security;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography.Xml;
namespace App.Channels {
internal sealed class ValueBlob {
  public int Tag = 0;
  public byte[] Payload = ByteConstants.g;
  internal ValueBlob(ByteReader reader) {
    Tag = reader.N();
    int length = reader.N();
    Payload = reader.Hq(length);
  }
  public ValueBlob() {
    Tag = 0;
  }
  public ValueBlob(int tag, byte[] payload) {
    Tag = tag;
    Payload = payload;
  }
  public byte[] Serialize() {
    ByteWriter writer = new ByteWriter();
    writer.HG(Tag);
    // A null payload is written as length 0 with no bytes.
    int length = ((Payload == null) ? 0 : Payload.Length);
    writer.HG(length);
    if (length > 0)
      writer.e(Payload);
    return writer.P();
  }
} // ValueBlob
} // App.Channels
