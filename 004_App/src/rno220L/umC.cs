/*
 * Implements umF by passing each long written into a buffer range to ESq.Z, and each read back to
 * ESq.nX.
 */
namespace rno220L
{
    internal sealed class umC : umF
    {
        public override void qW(long value, byte[] buffer, int offset, int count)
        {
            ESq.Z(value, buffer, offset, count);
        }

        public override long sO(byte[] buffer, int offset, int count)
        {
            long result = ESq.nX(buffer, offset, count);
            return result;
        }
    }
}
