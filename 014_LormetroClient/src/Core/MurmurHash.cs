/*
 * Hashes a byte array to a 32-bit value: each four-byte group is mixed into a running value
 * started from the seed and the length, the one to three leftover bytes are folded in, and a final
 * scramble spreads the bits.
 */
namespace Lormetro.Core.Helpers
{
    /// <summary>
    /// The 32-bit MurmurHash2 of a byte array, with a fixed seed so that a value is the same on
    /// every run.
    /// </summary>
    public class MurmurHash
    {
        private const uint Seed = 0xc58f1a7b;
        private const uint M = 0x5bd1e995;
        private const int R = 24;

        public uint Hash(byte[] data)
        {
            unchecked
            {
                int length = data.Length;
                uint h = Seed ^ (uint)length;
                int i = 0;

                while (length - i >= 4)
                {
                    // Bytes are read little-endian, independent of the machine's byte order.
                    uint k = (uint)(data[i] | data[i + 1] << 8 | data[i + 2] << 16 | data[i + 3] << 24);
                    k *= M;
                    k ^= k >> R;
                    k *= M;
                    h *= M;
                    h ^= k;
                    i += 4;
                }

                // Seven bytes leave three, which fall through cases 3, 2 and 1; four bytes leave
                // none and skip this.
                switch (length - i)
                {
                    case 3:
                        h ^= (uint)data[i + 2] << 16;
                        goto case 2;
                    case 2:
                        h ^= (uint)data[i + 1] << 8;
                        goto case 1;
                    case 1:
                        h ^= data[i];
                        h *= M;
                        break;
                }

                h ^= h >> 13;
                h *= M;
                h ^= h >> 15;

                return h;
            }
        }
    }
}
