/*
 * Holds the four parts that identify one certificate in an OCSP exchange: hash algorithm, issuer
 * name hash, issuer key hash and serial number. It turns them into DER bytes and back. OcspMessage
 * builds these ids for its request and compares decoded ones from the response through Equals, so
 * Encode's write order and Decode's read order must stay matched.
 */
using System;
using System.Net.Security;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography.Xml;
namespace App.Channels {
internal sealed class CertificateId {
  internal AlgorithmIdentifier HashAlgorithm = new AlgorithmIdentifier();
  internal byte[] IssuerNameHash = EmptyBuffers.K;
  internal byte[] IssuerKeyHash = EmptyBuffers.K;
  internal byte[] SerialNumber = EmptyBuffers.K;
  public CertificateId() {}
  public CertificateId(AlgorithmIdentifier algorithm, byte[] nameHash, byte[] keyHash, byte[] serialNumber) {
    HashAlgorithm = algorithm;
    IssuerNameHash = nameHash;
    IssuerKeyHash = keyHash;
    SerialNumber = serialNumber;
  }
  /// <summary>
  /// Writes the fields in the order algorithm, name hash, key hash, serial number, which Decode
  /// reads back as children 0 to 3.
  /// </summary>
  public byte[] Encode() {
    var node = new DerNode();
    node.kT();
    node.xw(HashAlgorithm.F());
    node.a(IssuerNameHash, 4);
    node.a(IssuerKeyHash, 4);
    node.xg(SerialNumber);
    node.kw();
    var result = node.kr();
    return result;
  }
  public static CertificateId Decode(byte[] data) {
    var node = new DerNode(data);
    node.kM();
    var algorithm = new AlgorithmIdentifier();
    var algorithmData = node.wf(0).s;
    algorithm.mS(algorithmData, 0);
    var nameHash = node.wf(1).kk();
    var keyHash = node.wf(2).kk();
    var serialNumber = node.wf(3).e().s;
    var certId = new CertificateId(algorithm, nameHash, keyHash, serialNumber);
    return certId;
  }
  /// <summary>
  /// Two ids are equal when their algorithms carry the same identifier string and all three byte
  /// arrays match; a null or non-CertificateId argument gives false.
  /// </summary>
  public override bool Equals(object obj) {
    if (obj == this)
      return true;
    if (!(obj is CertificateId))
      return false;
    var other = ((CertificateId)obj);
    var result = (HashAlgorithm.V.etb.Equals(other.HashAlgorithm.V.etb) &&
      ByteHelper.ds(IssuerNameHash, other.IssuerNameHash) && ByteHelper.ds(IssuerKeyHash, other.IssuerKeyHash) && ByteHelper.ds(SerialNumber, other.SerialNumber));
    return result;
  }
  public override int GetHashCode() {
    var result = base.GetHashCode();
    return result;
  }
} // CertificateId
} // App.Channels
