/*
 * Subclasses AAn without adding state; EncapsulatedContentInfo uses it for Content.
 */
using System.Security.Cryptography;

using rdt.ra;

namespace App.Channels
{
    internal sealed class ContentData : AAn
    {
        public ContentData()
        {
        }
    }
}
