using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Threading;
using Gtk;
using Xunit;

// GTK is driven from one thread at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

/// <summary>
/// 001's flash job against the real helper bxusb.exe (002), which runs the simulated programmer of
/// the MonoLibUsb stand-in. The helper and firmware/ are built beside the tests, as in lib/bxusb/.
/// Run like .ci/run (-noappdomain), so that the window finds an entry assembly.
/// </summary>
public class DeviceJobsTests
{
    static FieldInfo FieldInfo(string name)
    {
        return typeof(MainWindow).GetField(name, BindingFlags.Instance | BindingFlags.NonPublic);
    }

    static T Field<T>(object window, string name)
    {
        return (T)FieldInfo(name).GetValue(window);
    }

    /// <summary>
    /// Opens the window on the helper beside the tests (firmware/ under firmwareRoot if given), and
    /// answers every message box at once, noting its text in shown.
    /// </summary>
    static MainWindow OpenWindow(List<string> shown, out uint answering, string firmwareRoot = null)
    {
        Gtk.Application.Init();
        answering = GLib.Timeout.Add(50, () =>
        {
            foreach (var w in Gtk.Window.ListToplevels())
            {
                var d = w as MessageDialog;
                if (d != null && d.Visible)
                {
                    shown.Add(d.Text);
                    d.Respond(ResponseType.Ok);
                }
            }
            return true;
        });
        var window = new MainWindow();
        var dir = Path.GetDirectoryName(new Uri(typeof(DeviceJobsTests).Assembly.CodeBase).LocalPath);
        FieldInfo("StartupDiretory").SetValue(window, firmwareRoot ?? dir);
        FieldInfo("firmwareToolPath").SetValue(window, Path.Combine(dir, "bxusb.exe"));
        Field<Button>(window, "BtnRefresh").Click();
        return window;
    }

    static void RunUntil(Func<bool> done)
    {
        var sw = Stopwatch.StartNew();
        while (!done() && sw.Elapsed < TimeSpan.FromSeconds(60))
        {
            while (Gtk.Application.EventsPending())
                Gtk.Application.RunIteration();
            Thread.Sleep(20);
        }
    }

    [Theory]
    [InlineData(false, "Success!")]
    [InlineData(true, "Unexpected exit code.")]
    public void FlashNeedsConsentAndReportsTheHelpersExitCode(bool addressNotConnected, string outcome)
    {
        var shown = new List<string>();
        uint answering;
        var window = OpenWindow(shown, out answering);
        try
        {
            // The simulated programmer and the firmware for its model and hardware version are listed.
            var device = Assert.Single(Field<List<FirmwareUpdateGUI.BxDevice>>(window, "devices"));
            Assert.Equal(FirmwareUpdateGUI.BxDeviceModel.BX40, device.Model);
            Assert.Equal(new Version(1, 7), Assert.Single(Field<List<FirmwareUpdateGUI.BxFirmware>>(window, "firmwaresForActiveDevice")).FirmwareVersion);
            var flash = Field<Button>(window, "BtnFlash");
            Assert.True(flash.Sensitive);
            Assert.Empty(shown);

            flash.Click();
            Assert.StartsWith("You must agree", Assert.Single(shown));
            Assert.True(flash.Sensitive);

            if (addressNotConnected)
                device.BusNumber = 200;
            Field<CheckButton>(window, "checkTerms").Active = true;
            flash.Click();
            RunUntil(() => shown.Count > 1);
            Assert.StartsWith(outcome, shown[1]);
        }
        finally
        {
            GLib.Source.Remove(answering);
            window.Destroy();
        }
    }

    [Fact]
    public void RefreshWarnsOfAMissingFirmwareFolderAndKeepsFlashDisabled()
    {
        // The programmer's model and hardware version have no folder under firmware/.
        var thrown = new List<object>();
        GLib.UnhandledExceptionHandler keep = args => { thrown.Add(args.ExceptionObject); args.ExitApplication = false; };
        GLib.ExceptionManager.UnhandledException += keep;
        var shown = new List<string>();
        uint answering;
        var window = OpenWindow(shown, out answering, Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName);
        try
        {
            Assert.Empty(thrown);
            Assert.Single(Field<List<FirmwareUpdateGUI.BxDevice>>(window, "devices"));
            Assert.Empty(Field<List<FirmwareUpdateGUI.BxFirmware>>(window, "firmwaresForActiveDevice"));
            Assert.StartsWith("Firmware Directory doesn't exists", shown[0]);
            Assert.False(Field<Button>(window, "BtnFlash").Sensitive);
        }
        finally
        {
            GLib.ExceptionManager.UnhandledException -= keep;
            GLib.Source.Remove(answering);
            window.Destroy();
        }
    }
}
