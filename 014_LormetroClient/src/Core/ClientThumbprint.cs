using System;

namespace Lormetro.Core
{
    /// <summary>
    /// A client thumbprint as SwActivation.GetThumbprint writes it: the hardware id (blocks of eight
    /// hex digits, one for each hardware item), a dash, then the hash of the user's domain and name.
    /// </summary>
    public class ClientThumbprint
    {
        private const int BlockLength = 8;

        private string _hardware;
        private string _user;

        public static ClientThumbprint FromString(string thumbprint)
        {
            ClientThumbprint ct = new ClientThumbprint();
            string s = thumbprint ?? "";
            int dash = s.LastIndexOf('-');

            ct._hardware = (dash < 0) ? s : s.Substring(0, dash);
            ct._user = (dash < 0) ? "" : s.Substring(dash + 1);

            return ct;
        }

        /// <summary>
        /// The distance to another thumbprint: 10 for each hardware block that differs or is
        /// missing on one side, plus 1000 when the user part differs. Equal thumbprints give 0.
        /// </summary>
        public int CompareTo(string thumbprint)
        {
            ClientThumbprint other = FromString(thumbprint);
            int blocks = Math.Max(BlockCount(_hardware), BlockCount(other._hardware));
            int distance = 0;

            for (int i = 0; i < blocks; i++)
            {
                if (!string.Equals(Block(_hardware, i), Block(other._hardware, i), StringComparison.OrdinalIgnoreCase))
                    distance += 10;
            }

            if (!string.Equals(_user, other._user, StringComparison.Ordinal))
                distance += 1000;

            return distance;
        }

        private static int BlockCount(string hardware)
        {
            return (hardware.Length + BlockLength - 1) / BlockLength;
        }

        private static string Block(string hardware, int index)
        {
            int start = index * BlockLength;

            if (start >= hardware.Length)
                return null;

            return hardware.Substring(start, Math.Min(BlockLength, hardware.Length - start));
        }
    }
}
