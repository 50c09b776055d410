/*
 * Writes Marker, FirstData, Code, SecondData and ThirdData in that order, each array preceded by
 * its length.
 */
using System.Net.Security;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography.Xml;
using System.Security.Authentication;
namespace App.Channels {
internal sealed class ResponseContent {
  public byte[] FirstData;
  public byte[] SecondData;
  public byte[] ThirdData;
  public byte[] Serialize() {
    ByteWriter writer = new ByteWriter();
    writer.Hl(Marker);
    // A null array is written as length 0 with no bytes, so null and empty serialize alike; for
    // example 3 bytes of FirstData and null others give Marker, 3, the bytes, Code, 0, 0.
    int firstLength = ((FirstData == null) ? 0 : FirstData.Length);
    writer.Hl(firstLength);
    if (firstLength > 0)
      writer.e(FirstData);
    writer.Hl(Code);
    int secondLength = ((SecondData == null) ? 0 : SecondData.Length);
    writer.Hl(secondLength);
    if (secondLength > 0)
      writer.e(SecondData);
    int thirdLength = ((ThirdData == null) ? 0 : ThirdData.Length);
    writer.Hl(thirdLength);
    if (thirdLength > 0)
      writer.e(ThirdData);
    return writer.P();
  }
  public int Marker = 0;

  public int Code = 0;
} // ResponseContent
} // App.Channels
