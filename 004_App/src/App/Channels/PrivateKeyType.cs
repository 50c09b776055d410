using System.Security.Cryptography;

using rdt.ra;

namespace App.Channels
{
    /// <summary>
    /// Private key type identifier. It keeps the shared algorithm identifier encoding.
    /// </summary>
    internal sealed class PrivateKeyType : global::AlgorithmIdentifier
    {
        public PrivateKeyType()
        {
        }
    }
}
