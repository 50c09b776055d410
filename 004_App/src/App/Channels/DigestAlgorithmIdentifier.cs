/*
 * Subclasses the global AlgorithmIdentifier with no added members; DigestAlgorithmIdentifiers
 * requires every element to be one.
 */
using System.Security.Cryptography;

using rdt.ra;

namespace App.Channels
{
    internal sealed class DigestAlgorithmIdentifier : global::AlgorithmIdentifier
    {
        public DigestAlgorithmIdentifier()
        {
        }
    }
}
