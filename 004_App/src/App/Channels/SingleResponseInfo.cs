/*
 * Plain holder for one parsed response entry, filled by OcspMessage.ParseSingleResponse.
 */
using System.Net.Security;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography.Xml;
namespace App.Channels {
internal sealed class SingleResponseInfo {
  internal CertificateId CertId;
  /// <summary>
  /// 0, 1 or 2 for the three status tags; RevocationReason stays 0 unless the entry carries one.
  /// </summary>
  internal int CertStatus;
  internal string ThisUpdate;
  internal int RevocationReason;
  internal string Issuer;
  internal string NextUpdate;
  internal Extensions Extensions;
} // SingleResponseInfo
} // App.Channels
