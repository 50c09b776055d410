/*
 * An AAL whose only change is setting esy to 160 on construction.
 */
using System.Security.Cryptography;

using rdt.ra;

namespace App.Channels
{
    internal sealed class ContextTagZero : AAL
    {
        public ContextTagZero()
        {
            esy = 160;
        }
    }
}
