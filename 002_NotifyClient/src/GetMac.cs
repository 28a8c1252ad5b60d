/*
 * Lists MAC addresses for the local host's own addresses. Each address from a DNS lookup of the
 * host name is sent to SendARP, and every non-zero result is added to one text, which is empty
 * when none is found.
 */
using System;
using System.Net;
using System.Runtime.InteropServices;//视为使用下面的类
using System.Windows.Forms;//DevStudio要增加

namespace NotifyClient
{
    public class GetMac
    {
        [DllImport("Iphlpapi.dll", EntryPoint = "SendARP")]
        public static extern uint SendARP(uint DestIP, uint SrcIP, byte[] pMacAddr, ref uint PhyAddrLen);

        public static string Get_Mac()
        {
            uint destIP = 0;
            string sMAC = string.Empty;
            try
            {
                IPAddress[] ips = Dns.GetHostEntry(Dns.GetHostName()).AddressList;
                for (int idx = 0; idx < ips.Length; idx++)
                {
                    byte[] ipBytes = ips[idx].GetAddressBytes();
                    destIP = ((uint)ipBytes[0] | ((uint)ipBytes[1] << 8) |
                        ((uint)ipBytes[2] << 16) | ((uint)ipBytes[3] << 24));
                    byte[] macAddr = new byte[6];
                    uint macAddrLen = (uint)macAddr.Length;
                    SendARP(destIP, 0, macAddr, ref macAddrLen);
                    // A buffer still all zero after the call is skipped.
                    if (macAddr[0] != 0 || macAddr[1] != 0 || macAddr[2] != 0 || macAddr[3] != 0 || macAddr[4] != 0 || macAddr[5] != 0)
                    {
                        // Each entry is the address's position in the list, a colon, six
                        // dash-separated hex bytes and a newline, e.g. "0:00-1A-2B-3C-4D-5E".
                        sMAC = sMAC + idx + ":" + macAddr[0].ToString("X2") + "-" + macAddr[1].ToString("X2") + "-" + macAddr[2].ToString("X2") + "-" + macAddr[3].ToString("X2") + "-" + macAddr[4].ToString("X2") + "-" + macAddr[5].ToString("X2") + "\n";
                    }
                }
                return sMAC;
            }
            catch (Exception e)
            {
                throw e;
            }
        }

    }

}
