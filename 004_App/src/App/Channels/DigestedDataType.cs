/*
 * Subclasses the global AlgorithmIdentifier unchanged; DigestedData uses it for
 * DigestAlgorithmOid.
 */
using System.Security.Cryptography;

using rdt.ra;

namespace App.Channels
{
    internal sealed class DigestedDataType : global::AlgorithmIdentifier
    {
        public DigestedDataType()
        {
        }
    }
}
