/*
 * An AAL whose only change is setting esy to 161 on construction.
 */
using System.Security.Cryptography;

using rdt.ra;

namespace App.Channels
{
    internal sealed class ContextTagOne : AAL
    {
        public ContextTagOne()
        {
            esy = 161;
        }
    }
}
