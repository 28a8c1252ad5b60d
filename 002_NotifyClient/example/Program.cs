// NotifyClient at work on the Windows CE host's stand-in (stubs/coredll.c, built beside this
// program): a tray icon tapped through the stand-in shell, the MAC and device ids, and an INI file.
using System;
using System.IO;
using System.Runtime.InteropServices;
using NotifyClient;

class Program
{
    // The stand-in shell's tap on the n-th icon of the notification area.
    [DllImport("coredll.dll")]
    static extern int StandInTap(int position);

    static void Main()
    {
        NotifyIcon icon = new NotifyIcon();
        icon.Click += (sender, e) => Console.WriteLine("Click fired");
        icon.Add("AppIcon");
        StandInTap(0);
        icon.Remove();

        Console.WriteLine("Get_Mac: " + GetMac.Get_Mac().Trim());
        string deviceId = GetDeviceId.Get_DeviceID();
        Console.WriteLine("Get_DeviceID: " + deviceId);
        Console.WriteLine("GetEncrypt: " + GetDeviceId.GetEncrypt(deviceId));

        string ini = Path.Combine(Path.GetTempPath(), "NotifyClient.example.ini");
        File.Delete(ini);
        RWINI.PutINI("Example", "Greeting", "hello", ini);
        Console.WriteLine("GetINI: " + RWINI.GetINI("Example", "Greeting", "", ini));
        File.Delete(ini);
    }
}
