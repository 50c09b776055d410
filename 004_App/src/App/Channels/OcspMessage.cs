/*
 * Builds an OCSP request and parses and checks the matching response. Encode makes one
 * CertificateId per added certificate from the issuer certificate set by SetCertificate, writes
 * them with the optional requestor name, extensions and signature, and keeps the ids in
 * requestedCertIds. Parse checks status and response type, then ParseBasicResponse reads the
 * entries, checks the nonce, picks and verifies the signer and checks the signature. The entries
 * must then match the requested ids one for one, so Encode must run on the same instance before
 * Parse.
 */
using System;
using System.Net.Security;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography.Xml;
namespace App.Channels {
internal sealed class OcspMessage {
  public ObjectList GetResponses() {
    ObjectList result = responses;
    return result;
  }
  /// <summary>
  /// Clears only response state; requestedCertIds from the last Encode is kept for Parse to compare
  /// against.
  /// </summary>
  private void Reset() {
    responderId = "";
    producedAt = "";
    responses = new ObjectList();
    responseExtensions = new ObjectList();
  }
  public void SetCertificate(byte[] data) {
    issuerCertificate = ByteHelper.F(data);
  }
  public void AddExtraCertificate(byte[] data) {
    certificates.Add(data);
  }
  public byte[] Encode() {
    // Cleared first so that encoding again does not stack ids from an earlier call.
    requestedCertIds.Clear();
    DerNode request = new DerNode();
    request.kT();
    if (!ByteHelper.Jv(requestorName)) {
      // 161 is the DER context tag [1], constructed, under which the requestor name goes; 162 and
      // 160 below are tags [2] and [0] for extensions and the signature.
      request.ww(161);
      WriteRequestorName(request, requestorName);
      request.kC();
    }
    request.kT();
    for (var i = 0;
         i < certificates.Count;
         i++) {
      request.kT();
      // Every id uses the same issuer certificate and hashAlgorithm; only the serial number
      // differs from one certificate to the next.
      var certId = CreateCertId(hashAlgorithm, issuerCertificate, (byte[])certificates[i]);
      request.xw(certId.Encode());
      requestedCertIds.Add(certId);
      request.kw();
    }
    request.kw();
    if (requestExtensions.Count > 0) {
      request.ww(162);
      WriteExtensions(request, requestExtensions);
      request.kC();
    }
    request.kw();
    var envelope = new DerNode();
    envelope.kT();
    // These bytes are both placed in the envelope and passed to WriteSignature, so the signature
    // covers exactly what is sent.
    var tbsRequest = request.kr();
    envelope.xw(tbsRequest);
    if (signingCertificate != null) {
      envelope.ww(160);
      WriteSignature(envelope, tbsRequest, signingCertificate);
      envelope.kC();
    }
    envelope.kw();
    var encoded = envelope.kr();
    return encoded;
  }
  private static void WriteRequestorName(DerNode node, string requestor) {
    if (ByteHelper.Jv(requestor))
      return;
    // The name must look like "kind:value"; without a colon it is rejected with code 202.
    var separator = requestor.IndexOf(':');
    if (separator < 0)
      throw new StreamWrapperException(202, "Bad format in RequestorName");
    // The kind is lowercased with the invariant culture and matched by prefix, so "DNS" and
    // "dnsName" both give tag 2.
    var kind = ByteHelper.X(requestor, 0, separator).ToLower(System.Globalization.CultureInfo.InvariantCulture);
    var value = ByteHelper.dk(requestor, (separator + 1));
    var tag = 0;
    var name = new GeneralName();
    name.Value = value;
    // Tags are the GeneralName choice numbers: email 1, dns 2, uri 6, ip 7, rid 8; directory and
    // other names are refused.
    if (kind.StartsWith("email", StringComparison.Ordinal))
      tag = 1;
    else if (kind.StartsWith("uri", StringComparison.Ordinal))
      tag = 6;
    else if (kind.StartsWith("dns", StringComparison.Ordinal))
      tag = 2;
    else if (kind.StartsWith("rid", StringComparison.Ordinal))
      tag = 8;
    else if (kind.StartsWith("ip", StringComparison.Ordinal))
      tag = 7;
    else if (kind.StartsWith("dirname", StringComparison.Ordinal))
      throw new StreamWrapperException(202, kind + " not supported.");
    else if (kind.StartsWith("othername", StringComparison.Ordinal))
      throw new StreamWrapperException(202, kind + " not supported.");
    else
      throw new StreamWrapperException(202, kind + " not supported.");
    // OR-ing with 128 marks the tag as context-specific; for example dns gives 2 | 128 = 130.
    name.F((tag | 128));
    node.xw(name.F());
  }
  private static void WriteSignature(DerNode node, byte[] tbsRequest, CertificateItem certificate) {
    // StreamWrapperException passes through as is; any other failure is wrapped in one, so callers
    // see a single exception type, as in CreateCertId too.
    try {
      var algorithm = new AlgorithmIdentifier();
      algorithm.V.etb = "1.2.840.113549.1.1.5";
      // The signature is computed over the tbsRequest bytes with "SHA1"; the signing certificate
      // itself follows it under tag [0].
      var signature = SignatureUtils.k(certificate, tbsRequest, "SHA1", false, 1);
      node.kT();
      node.xw(algorithm.F());
      node.wQ(signature, 3);
      node.ww(160);
      node.kT();
      node.xw(certificate.kk());
      node.kw();
      node.kw();
    } catch (StreamWrapperException) {
      throw;
    } catch (Exception ex) {
      throw new StreamWrapperException(ex);
    }
  }
  private static void WriteExtensions(DerNode node, ObjectList items) {
    if (items.Count == 0)
      return;
    var extensions = new Extensions();
    for (var i = 0;
         i < items.Count;
         i++) {
      var item = ((SingleResponseEntry)items[i]);
      var oid = item.g();
      var extension = new Extension();
      extension.ExtensionId.etb = oid;
      extension.ExtensionValue.esz = item.b();
      extension.Critical.k = false;
      extensions.k(extension);
    }
    node.xw(extensions.F());
  }
  private static CertificateId CreateCertId(string algorithm, byte[] issuerData, byte[] certificateData) {
    byte[] nameHash, keyHash;
    var issuer = new CertificateWrapper(issuerData);
    var certificate = new CertificateWrapper(certificateData);
    // Both hashes are taken from the issuer certificate; only the serial number comes from the
    // checked certificate.
    var issuerFields = issuer.F.D.C;
    var certificateFields = certificate.F.D.C;
    var algorithmId = new AlgorithmIdentifier();
    algorithmId.V.etb = OidUtils.o(algorithm);
    try {
      nameHash = HashUtils.mS(algorithm, issuerFields.w.k);
      var publicKey = new DerNode(issuerFields.P.C.F());
      keyHash = HashUtils.mS(algorithm, publicKey.kv());
    } catch (StreamWrapperException) {
      throw;
    } catch (Exception ex) {
      throw new StreamWrapperException(ex);
    }
    var certId = new CertificateId(algorithmId, nameHash, keyHash, certificateFields.V.esz);
    return certId;
  }
  public void Parse(byte[] data) {
    Reset();
    DerNode node = new DerNode(data);
    node.kM();
    // Any non-zero status aborts with code 280; codes 1, 2, 3, 5 and 6 get a specific message, and
    // any other value, 4 included, keeps the generic "Unknown response status" text.
    var status = node.wf(0).N();
    if (status != 0) {
      var message = ("Unknown response status: " + status);
      switch (status) {
        case 1: message = "Illegal confirmation request"; break;
        case 2: message = "Internal error in issuer"; break;
        case 3: message = "Try again later"; break;
        case 5: message = "Must sign the request"; break;
        case 6: message = "Request unauthorized"; break;
      }
      throw new StreamWrapperException(280, message);
    }
    // A successful response must have exactly two children, the status and the response bytes.
    if (node.kY() != 2)
      throw new StreamWrapperException(280, "ResponseTypes field is missed");
    node = node.wf(1).wf(0);
    var responseType = node.wf(0).kU();
    node = node.wf(1).e();
    var responseData = node.s;
    // Only this one response type is accepted; anything else fails with code 280 before its
    // content is parsed.
    if (!responseType.Equals("1.3.6.1.5.5.7.48.1.1"))
      throw new StreamWrapperException(280, ("Unknown ResponseType: " + responseType));
    ParseBasicResponse(responseData);
    // Entries must match the requested ids in count and order; for example two ids requested and
    // the same two returned in reversed order fail with "Invalid response".
    if (responses.Count != requestedCertIds.Count)
      throw new StreamWrapperException(280, "Invalid response");
    for (var i = 0;
         i < responses.Count;
         i++) {
      var response = ((SingleResponseInfo)responses[i]);
      if (!response.CertId.Equals(requestedCertIds[i]))
        throw new StreamWrapperException(280, "Invalid response");
    }
  }
  private void ParseBasicResponse(byte[] data) {
    var basic = new DerNode(data);
    basic.kJ();
    var tbsData = basic.wf(0).s;
    var algorithmData = basic.wf(1).s;
    var signature = basic.wf(2).s;
    var embeddedCertificates = new ObjectList();
    // A fourth child is the optional certificate list, whose entries are candidates for the
    // responder's signing certificate.
    if (basic.kY() == 4) {
      var certs = new DerNode(basic.wf(3).s);
      certs.kM();
      certs = certs.wf(0);
      for (var i = 0;
           i < certs.kY();
           i++)
        embeddedCertificates.Add(certs.wf(i).s);
    }
    var tbs = new DerNode(tbsData);
    tbs.kM();
    var index = 0;
    // An optional version under tag [0] shifts every later field one place right.
    var version = tbs.wx(160);
    if (version != null)
      index = 1;
    // A child matching 161, tag [1], names the responder; 162, tag [2], gives it by key, stored
    // through ByteHelper.Jg.
    if (tbs.wf(index).i() == 161) {
      var responderIdNode = new OcspResponseId();
      responderIdNode.J(tbs.wf(index).wf(0).s);
      responderId = CertificateUtil.t(responderIdNode.F);
    } else if (tbs.wf(index).i() == 162)
      responderId = ByteHelper.Jg(tbs.wf(index).wf(0).kk());
    else
      throw new StreamWrapperException(280, "Unknown ResponseID");
    producedAt = DecodeString(tbs.wf(++index).s);
    index++;
    var count = tbs.wf(index).kY();
    for (var i = 0;
         i < count;
         i++) {
      var single = tbs.wf(index).wf(i);
      var info = ParseSingleResponse(single.s);
      responses.Add(info);
    }
    index++;
    responseExtensions.Clear();
    if (tbs.kY() > index) {
      var extensions = new Extensions();
      extensions.J(tbs.wf(index).wf(0).s);
      responseExtensions = CertificateUtil.Gw(extensions);
    }
    // If the request carried a nonce, the response must carry one with identical bytes; with no
    // request nonce the response nonce is not checked.
    var requestNonce = FindExtension(requestExtensions, "1.3.6.1.5.5.7.48.1.2");
    if (requestNonce != null) {
      var responseNonce = FindExtension(responseExtensions, "1.3.6.1.5.5.7.48.1.2");
      if ((responseNonce == null) ||
          !(ByteHelper.ds(requestNonce.b(), responseNonce.b())))
        throw new StreamWrapperException(280, "Invalid response Nonce");
    }
    var signerData = ((byte[])null);
    for (var i = 0;
         i < embeddedCertificates.Count;
         i++)
      try {
        var wrapper = new CertificateWrapper((byte[])embeddedCertificates[i]);
        // A 40-character responderId is taken as the by-key form and compared with the candidate's
        // SHA1 key hash in the same Jg form; any other length is compared as a subject name. The
        // first matching candidate wins, and a candidate that throws is skipped.
        if (responderId.Length == 40) {
          var keyHash = HashUtils.mS("SHA1", wrapper.F.D.C.P.t.esz);
          if (!(ByteHelper.Jg(keyHash).Equals(responderId)))
            continue;
        } else {
          var subject = CertificateUtil.t(wrapper.F.D.C.w.F);
          if (!CertificateUtil.fC(subject, responderId))
            continue;
        }
        signerData = (byte[])embeddedCertificates[i];
        break;
      } catch (Exception) {}
    // An embedded signer must itself be validated against the issuer; without one, the issuer
    // certificate checks the signature directly.
    if (signerData != null)
      VerifySigningCertificate(signerData, issuerCertificate);
    else
      signerData = issuerCertificate;
    if (signerData == null)
      throw new StreamWrapperException(280, "No certificate founded to verify the signature of the response");
    var algorithm = new AlgorithmIdentifier();
    algorithm.J(algorithmData);
    var signer = new CertificateItem(signerData);
    try {
      CertificateUtil.g(signature, tbsData, algorithm.V.etb, signer);
    } catch (StreamWrapperException) {
      throw;
    } catch (Exception) {
      throw new StreamWrapperException(280, "Invalid signature value");
    }
  }
  private static void VerifySigningCertificate(byte[] signerData, byte[] issuerData) {
    try {
      var signer = new CertificateItem(signerData);
      var issuer = new CertificateItem(issuerData);
      // A signer identical byte for byte to the issuer needs no further check.
      if (ByteHelper.ds(signerData, issuerData))
        return;
      // Otherwise it needs the listed usage, must pass CertificateUtil.fC between its kJ and the
      // issuer's kr, and its own signature must verify with the issuer.
      var usages = signer.kq();
      if (!(usages.Contains("1.3.6.1.5.5.7.3.9")))
        throw new StreamWrapperException(280, "Untrusted certificate is used to sign the response");
      if (!CertificateUtil.fC(signer.kJ(), issuer.kr()))
        throw new StreamWrapperException(280, "Untrusted certificate is used to sign the response");
      var signerCert = new DerNode(signerData);
      signerCert.kJ();
      var signerAlgorithm = new AlgorithmIdentifier();
      signerAlgorithm.J(signerCert.wf(1).s);
      CertificateUtil.g(signerCert.wf(2).s, signerCert.wf(0).s, signerAlgorithm.V.etb, issuer);
    } catch (Exception) {
      throw new StreamWrapperException(280, "Failed to verify the signing certificate");
    }
  }
  private static SingleResponseInfo ParseSingleResponse(byte[] data) {
    var info = new SingleResponseInfo();
    var node = new DerNode(data);
    node.kM();
    info.CertId = CertificateId.Decode(node.wf(0).s);
    // Status 128, tag [0] primitive, is 0; 161, tag [1] constructed, is 1 and reads a time into
    // ThisUpdate plus an optional reason; 130, tag [2] primitive, is 2; any other fails.
    var statusTag = node.wf(1).i();
    if (statusTag == 128)
      info.CertStatus = 0;
    else if (statusTag == 161) {
      info.CertStatus = 1;
      var revoked = node.wf(1);
      revoked.kJ();
      info.ThisUpdate = DecodeString(revoked.wf(0).s);
      if (revoked.kY() == 2)
        info.RevocationReason = revoked.wf(1).N();
    } else if (statusTag == 130)
      info.CertStatus = 2;
    else
      throw new StreamWrapperException(280, "Unknown CertStatus");
    // Child 2 is decoded into Issuer; children from 3 on are optional, [0] giving NextUpdate and
    // [1] the entry's extensions, and other tags are ignored.
    info.Issuer = DecodeString(node.wf(2).s);
    for (var i = 3;
         i < node.kY();
         i++)
      if (node.wf(i).i() == 160)
        info.NextUpdate = DecodeString(node.wf(i).wf(0).s);
      else if (node.wf(i).i() == 161) {
        info.Extensions = new Extensions();
        info.Extensions.J(node.wf(i).wf(0).s);
      }
    return info;
  }
  private static string DecodeString(byte[] data) {
    var decoder = new AsnStringDecoder();
    decoder.J(data);
    var result = decoder.P();
    return result;
  }
  private SingleResponseEntry FindExtension(ObjectList items, string oid) {
    for (var i = 0;
         i < items.Count;
         i++) {
      var item = ((SingleResponseEntry)items[i]);
      if (item.g().Equals(oid))
        return item;
    }
    return null;
  }
  private byte[] issuerCertificate = EmptyBuffers.K;
  private ObjectList certificates = new ObjectList();
  private ObjectList requestExtensions = new ObjectList();
  /// <summary>
  /// Hash name used for both id hashes and mapped to the id's algorithm identifier.
  /// </summary>
  private string hashAlgorithm = "sha1";
  private string requestorName = "";
  private CertificateItem signingCertificate = null;
  private string responderId = "";
  private string producedAt = "";
  private ObjectList responses = new ObjectList();
  private ObjectList responseExtensions = new ObjectList();
  private ObjectList requestedCertIds = new ObjectList();
} // OcspMessage
} // App.Channels
