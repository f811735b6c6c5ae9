using System;
using System.Linq;
using System.Net.NetworkInformation;
using System.Text;
using Lormetro.Core.Helpers;

namespace Lormetro.Client.Helpers
{
    /// <summary>
    /// This machine's hardware id: one block of eight hex digits (the MurmurHash of the item) for
    /// each of the machine name, the processor count, the operating system, the system folder and
    /// the first network address, so that a change of one item changes one block.
    /// </summary>
    public static class HardwareId
    {
        public static string Value()
        {
            string mac = NetworkInterface.GetAllNetworkInterfaces()
                .Where(n => n.NetworkInterfaceType != NetworkInterfaceType.Loopback)
                .Select(n => n.GetPhysicalAddress().ToString())
                .OrderBy(a => a)
                .FirstOrDefault() ?? "";

            string[] items =
            {
                Environment.MachineName,
                Environment.ProcessorCount.ToString(),
                Environment.OSVersion.VersionString,
                Environment.SystemDirectory,
                mac
            };

            MurmurHash mhash = new MurmurHash();
            StringBuilder sb = new StringBuilder();

            foreach (string item in items)
                sb.Append(mhash.Hash(Encoding.UTF8.GetBytes(item)).ToString("X8"));

            return sb.ToString();
        }
    }
}
