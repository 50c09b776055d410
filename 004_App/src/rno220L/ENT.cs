/*
 * Part of ENT; its private constructor lets only ENT's own code create instances.
 */
namespace rno220L
{
    internal partial class ENT
    {
        /// <summary>
        /// Static, so shared by every ENT instance.
        /// </summary>
        private static CYK<string, CYK<string, string>> M;
        private CYK<string, string> O = new CYK<string, string>();
        private ENT()
        {
        }
    }
}
