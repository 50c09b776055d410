/*
 * Subclasses the global AlgorithmIdentifier with nothing added.
 */
using System.Security.Cryptography;

using rdt.ra;

namespace App.Channels
{
    internal sealed class EnvelopedDataType : global::AlgorithmIdentifier
    {
        public EnvelopedDataType()
        {
        }
    }
}
