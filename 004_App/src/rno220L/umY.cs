/*
 * Implements umF like umC, but passes the long write to ESq.P and the read from the buffer range
 * to ESq.nc.
 */
namespace rno220L
{
    internal sealed class umY : umF
    {
        public override void qW(long value, byte[] buffer, int offset, int count)
        {
            ESq.P(value, buffer, offset, count);
        }

        public override long sO(byte[] buffer, int offset, int count)
        {
            long result = ESq.nc(buffer, offset, count);
            return result;
        }
    }
}
