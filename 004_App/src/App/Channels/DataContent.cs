/*
 * Subclasses AAn unchanged; SignerInfo holds its SignatureValue in one.
 */
using System.Security.Cryptography;

using rdt.ra;

namespace App.Channels
{
    internal sealed class DataContent : AAn
    {
        public DataContent()
        {
        }
    }
}
