/*
 * Declares an AAn subclass with only an empty constructor, adding nothing.
 */
using System.Security.Cryptography;

using rdt.ra;

namespace App.Channels
{
    internal sealed class ByteStringMarker : AAn
    {
        public ByteStringMarker()
        {
        }
    }
}
