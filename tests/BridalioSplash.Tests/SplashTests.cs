/*
 * Tests three parts of the splash screen: how the progress ring is drawn, how a second
 * single-instance controller forwards its arguments to the first, and how a second start with
 * --quit closes a running splash.exe. Every wait has a timeout, so a hung process makes a test
 * fail rather than stall.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Threading;
using Bridalio.Splash;
using Xunit;

public class SplashTests
{
    /// <summary>
    /// BRIDALIO_ROOT takes precedence. Otherwise the search climbs from the test binaries' folder
    /// to the first parent that holds Bridalio.slnx.
    /// </summary>
    static string Root()
    {
        var root = Environment.GetEnvironmentVariable("BRIDALIO_ROOT");
        if (!string.IsNullOrEmpty(root)) return root;
        var dir = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
        while (dir != null && !File.Exists(Path.Combine(dir.FullName, "Bridalio.slnx"))) dir = dir.Parent;
        return dir.FullName;
    }

    static Color RingPixel(Splashscreen splash, int dx)
    {
        // Draws the whole form off screen and reads one pixel on row 174, dx pixels right of
        // column 159.
        using (var bitmap = new Bitmap(320, 350))
        {
            splash.DrawToBitmap(bitmap, new Rectangle(0, 0, 320, 350));
            return bitmap.GetPixel(159 + dx, 174);
        }
    }

    [Fact]
    public void ProgressOptionFillsTheRingAndIsClamped()
    {
        using (var splash = new Splashscreen())
        {
            splash.ReceiveArguments(this, new PureStringCollectionEventArgs(new[] { "--caption=Prog-Express", "--message=Version 2", "--footer=db", "--progress=50%" }));
            // At 50% the sample on the positive side is DodgerBlue and the mirrored sample is not,
            // so only part of the ring is filled.
            Assert.Equal(Color.DodgerBlue.ToArgb(), RingPixel(splash, 50).ToArgb());
            Assert.NotEqual(Color.DodgerBlue.ToArgb(), RingPixel(splash, -50).ToArgb());
            // A negative value is clamped to no fill, so the positive sample also loses its blue.
            splash.ReceiveArguments(this, new PureStringCollectionEventArgs(new[] { "--progress=-5" }));
            Assert.NotEqual(Color.DodgerBlue.ToArgb(), RingPixel(splash, 50).ToArgb());
        }
    }

    [Fact]
    public void SecondInstanceForwardsItsArgumentsToTheFirst()
    {
        // A GUID makes the company name unique, so every run gets its own lock folder, which is
        // deleted at the end.
        var company = "BridalioTest" + Guid.NewGuid().ToString("N");
        using (var other = Process.Start(new ProcessStartInfo("sleep", "30") { UseShellExecute = false }))
        using (var first = new PureSingleInstanceApplicationController(company, "Splash"))
        using (var second = new PureSingleInstanceApplicationController(company, "Splash"))
        {
            string[] received = null;
            var arrived = new ManualResetEvent(false);
            // A stale lock whose process id now belongs to an unrelated program started later is not taken for the running instance.
            var staleLock = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), company, "Splash", other.Id + ".lock");
            File.Create(staleLock).Close();
            // The lock's write time is an hour older than the live process's start time, so the
            // pid inside it cannot belong to that process.
            File.SetLastWriteTime(staleLock, other.StartTime.AddHours(-1));
            // The assertion that follows checks that the pid was still in use when the lock was
            // judged stale.
            Assert.True(first.IsFirstInstance());
            Assert.False(other.HasExited);
            other.Kill();
            first.ArgumentsReceived += (s, e) => { received = new string[e.Values.Count]; e.Values.CopyTo(received, 0); arrived.Set(); };
            Assert.False(second.IsFirstInstance());
            second.SendArgumentsToRunningInstance(new[] { "splash.exe", "--progress=30" });
            Assert.True(arrived.WaitOne(5000));
            Assert.Equal(new[] { "splash.exe", "--progress=30" }, received);
        }
        Directory.Delete(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), company), true);
    }

    [Fact]
    public void QuitFromASecondStartClosesTheSplash()
    {
        var exe = Path.Combine(Root(), "lib", "prog-express", "splash.exe");
        using (var first = Process.Start(new ProcessStartInfo("mono", "\"" + exe + "\" --caption=Test --progress=10") { UseShellExecute = false }))
        {
            // Gives the first instance time to start before the second start sends --quit.
            Thread.Sleep(3000);
            Assert.False(first.HasExited);
            using (var second = Process.Start(new ProcessStartInfo("mono", "\"" + exe + "\" --quit") { UseShellExecute = false }))
                Assert.True(second.WaitForExit(20000));
            var closed = first.WaitForExit(20000);
            // Kills the first instance if it did not close, so it does not outlive a failed test.
            if (!closed) first.Kill();
            Assert.True(closed);
        }
    }
}
