/*
 * Reads the device's identifier through a kernel I/O control call and turns it into text, and maps
 * such text onto a fixed table of strings. Get_DeviceID sends the request with a buffer whose
 * first four bytes hold its own length, enlarges the buffer when the kernel reports it too small,
 * then reads a header of offsets and lengths from the result. GetEncrypt takes a string, such as
 * the one Get_DeviceID returns, and replaces each character with a table entry.
 */
using System;
using System.Runtime.InteropServices;//视为使用下面的类
using System.ComponentModel;
using System.Text;

namespace NotifyClient
{
    public class GetDeviceId
    {
        /// <summary>
        /// Lookup table for GetEncrypt. A character's digit value is the index, so digit-only input
        /// reaches only entries 0 to 9.
        /// </summary>
        private static string[] Encrypt = new string[]{
            "ENC_00","ENC_01","ENC_02","ENC_03","ENC_04","ENC_05","ENC_06",
            "ENC_07","ENC_08","ENC_09","ENC_10","ENC_11","ENC_12","ENC_13",
            "ENC_14","ENC_15","ENC_16","ENC_17","ENC_18","ENC_19","ENC_20",
            "ENC_21","ENC_22","ENC_23","ENC_24","ENC_25","ENC_26","ENC_27",
            "ENC_28","ENC_29","ENC_30","ENC_31","ENC_32","ENC_33","ENC_34",
            "ENC_35","ENC_36","ENC_37","ENC_38","ENC_39","ENC_40","ENC_41"};

        private static int FILE_DEVICE_HAL = 0x101;
        /// <summary>
        /// Packs device type, access, function number and method into one control code: (0x101
        /// &lt;&lt; 16) | (0 &lt;&lt; 14) | (21 &lt;&lt; 2) | 0 gives 0x01010054.
        /// </summary>
        private static int IOCTL_HAL_GET_DEVICEID = ((FILE_DEVICE_HAL) << 16) | ((FILE_ANY_ACCESS) << 14) |
            ((21) << 2) | (METHOD_BUFFERED);


        private const int ERROR_INSUFFICIENT_BUFFER = 122;
        private const int ERROR_NOT_SUPPORTED        = 50;
        private const Int32 FILE_ANY_ACCESS = 0;
        private const Int32 METHOD_BUFFERED = 0;

        // device I/O control
        [DllImport("coredll.dll", EntryPoint = "KernelIoControl", SetLastError = true)]
        private static extern bool KernelIoControl(
            int dwIoControlCode,
            IntPtr lpInBuf,
            int nInBufSize,
            byte[] lpOutBuf,
            int nOutBufSize,
            ref int lpBytesReturned);
        /*************************
        取得设备唯一标识
        *************************/
        public static string Get_DeviceID()
        {
            int lastError;
            try
            {
                byte[] outBuff = new byte[20];
                int retVal;
                bool succeeded = false;
                int OutSize = outBuff.Length;
        
                // The first four bytes carry the buffer's size into the call. After a too-small
                // reply, the resize branch reads the needed size back from those same bytes.
                System.BitConverter.GetBytes(OutSize).CopyTo(outBuff, 0);

                retVal = 0;
                // Retries until the call succeeds. Each failure either throws or enlarges the
                // buffer, so the loop repeats only after a resize.
                while (succeeded == false)
                    if (KernelIoControl(IOCTL_HAL_GET_DEVICEID, System.IntPtr.Zero, 0, outBuff, OutSize, ref retVal))
                        succeeded = true;
                    else
                    {
                        lastError = Marshal.GetLastWin32Error();
                        switch (lastError)
                        {
                            case ERROR_NOT_SUPPORTED : 
                                throw new System.NotSupportedException("Device Not Support SerialNumber", new Win32Exception(lastError));
                            case ERROR_INSUFFICIENT_BUFFER :
                                // we map a memory cache with size = OutSize
                                OutSize = System.BitConverter.ToInt32(outBuff, 0);
                                outBuff = new byte[OutSize];
                                System.BitConverter.GetBytes(OutSize).CopyTo(outBuff, 0);
                                break;
                            // Any other error leaves the loop with a Win32Exception carrying the
                            // error code.
                            default :
                                throw new Win32Exception(lastError, "General IO failure on Storage Device");
                        }
                    }

                // parse output buffer 
                int presetIdOffset = System.BitConverter.ToInt32(outBuff, 4);

                int presetIdBytes = System.BitConverter.ToInt32(outBuff, 8);

                int platformIdOffset = System.BitConverter.ToInt32(outBuff, 12);

                int platformIdBytes = System.BitConverter.ToInt32(outBuff, 16);
                // Bytes 4 to 19 hold offsets and lengths, and only the first pair chooses the
                // bytes that become text. Each byte is written as an unpadded decimal number, so
                // 0x12 then 0xAB give "18171".
                System.Text.StringBuilder SerialNumber = new System.Text.StringBuilder();
                for (int i = presetIdOffset; i < presetIdOffset + presetIdBytes; i++)
                    SerialNumber.Append((string.Format("{0}", ( outBuff[i]))));
                return SerialNumber.ToString();
            }
            catch (Exception e)
            {
                throw e;

            }

        }

        /// <summary>
        /// 取得加密后的机器码
        /// </summary>
        /// <param name="strDeviceID">原始的机器码</param>
        /// <returns>加密后的机器码</returns>
        public static string GetEncrypt(string strDeviceID)
        {
            int index;
            int num;
            StringBuilder NDIDStr = new StringBuilder();
            for (index = 0; index < strDeviceID.Length; index++)
            {
                try
                {
                    // A digit character gives its value from 0 to 9. Any other character fails to
                    // parse and falls back to index 1, so "3a" yields entry 3 then entry 1.
                    num = int.Parse(strDeviceID[index].ToString());
                }
                catch (Exception) { num = 1; }
                if (num > Encrypt.Length) num = num % Encrypt.Length;
                NDIDStr.Append(string.Format("{0}", Encrypt[num]));
            }
            return NDIDStr.ToString();
        }
    }

}
