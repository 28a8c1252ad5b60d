// Runs with the coredll stand-in on LD_LIBRARY_PATH (the example's folder), as check.sh runs it.
using System;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;
using Microsoft.WindowsCE.Forms;
using NotifyClient;
using Xunit;

public class RwIniTests : IDisposable
{
    /// <summary>
    /// GetTempFileName creates an empty file for each test instance, and Dispose deletes it
    /// afterwards.
    /// </summary>
    private readonly string _path = Path.GetTempFileName();

    public void Dispose()
    {
        File.Delete(_path);
    }

    private string[] Lines()
    {
        // Splitting on both CRLF and LF and dropping empty entries lets the assertions ignore line
        // endings and the trailing newline.
        return File.ReadAllText(_path).Split(new[] { "\r\n", "\n" }, StringSplitOptions.RemoveEmptyEntries);
    }

    [Fact]
    public void ReadingAMissingKeyWritesTheDefaultIntoTheFile()
    {
        File.WriteAllText(_path, "[S]\r\nother=1\r\n");
        // A key missing from an existing section returns the default, and the next assertion shows
        // GetINI also appended it as key=fallback.
        Assert.Equal("fallback", RWINI.GetINI("S", "key", "fallback", _path));
        Assert.Equal(new[] { "[S]", "other=1", "key=fallback" }, Lines());
        // A different default still yields "fallback", proving the value now comes from the file.
        Assert.Equal("fallback", RWINI.GetINI("S", "key", "again", _path));
    }

    [Fact]
    public void PutReplacesAValueInPlaceAndAppendsAMissingSection()
    {
        File.WriteAllText(_path, "[S]\r\nkey=1\r\nnext=2\r\n");
        // The replacement keeps the key's position, so next=2 stays after it.
        RWINI.PutINI("S", "key", "5", _path);
        Assert.Equal(new[] { "[S]", "key=5", "next=2" }, Lines());
        // Section T is missing, so its header and key go at the file's end.
        RWINI.PutINI("T", "other", "x", _path);
        Assert.Equal(new[] { "[S]", "key=5", "next=2", "[T]", "other=x" }, Lines());
        Assert.Equal("x", RWINI.GetINI("T", "other", "", _path));
    }

    [Fact]
    public void AValueThatHoldsEqualsSignsIsReadWholeAndReplacedInPlace()
    {
        File.WriteAllText(_path, "[S]\r\nkey=a=b\r\n");
        // Only the first '=' separates key from value, so "a=b" comes back whole.
        Assert.Equal("a=b", RWINI.GetINI("S", "key", "fallback", _path));
        RWINI.PutINI("S", "key", "http://h/?x=1&y=2", _path);
        Assert.Equal("http://h/?x=1&y=2", RWINI.GetINI("S", "key", "fallback", _path));
        Assert.Equal(new[] { "[S]", "key=http://h/?x=1&y=2" }, Lines());
    }
}

public class GetEncryptTests
{
    [Fact]
    public void DigitsMapToTheirEntriesAndOtherCharactersToEntryOne()
    {
        // '0', '9' and '5' map to their own entries, while 'a' and '-' both give ENC_01; empty
        // input gives empty output.
        Assert.Equal("ENC_00ENC_09ENC_01ENC_01ENC_05", GetDeviceId.GetEncrypt("09a-5"));
        Assert.Equal("", GetDeviceId.GetEncrypt(""));
    }
}

public class NotifyIconTests
{
    [DllImport("coredll.dll")]
    private static extern int StandInTap(int position);

    [DllImport("coredll.dll")]
    private static extern IntPtr SendMessageW(IntPtr hWnd, int msg, IntPtr wParam, IntPtr lParam);

    [Fact]
    public void ATapRaisesClickOnlyWithTheIconsIdAndButtonDownMessageAndNotAfterRemove()
    {
        NotifyIcon icon = new NotifyIcon();
        int clicks = 0;
        icon.Click += (sender, e) => clicks++;
        icon.Add("AppIcon");
        // The tap returns 1 while the icon is shown.
        Assert.Equal(1, StandInTap(0));
        Assert.Equal(1, clicks);

        // What the window of the icon gets for another icon id, or for another mouse message.
        IntPtr window = ((MessageWindow)typeof(NotifyIcon).GetField("_Window", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(icon)).Hwnd;
        // Each of the three sends changes the message number, the icon id or the mouse message
        // against the other two, and none may raise Click.
        SendMessageW(window, 3025, (IntPtr)4999, (IntPtr)0x0201);
        SendMessageW(window, 3025, (IntPtr)5000, (IntPtr)0x0202);
        SendMessageW(window, 3024, (IntPtr)5000, (IntPtr)0x0201);
        Assert.Equal(1, clicks);

        icon.Remove();
        // After Remove the tap finds no icon and returns 0.
        Assert.Equal(0, StandInTap(0));
        Assert.Equal(1, clicks);
    }
}
