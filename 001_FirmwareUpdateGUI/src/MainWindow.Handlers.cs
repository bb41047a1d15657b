/*
 * Drives the main window of a USB firmware flasher. It runs an external command-line tool under
 * mono to list connected devices and parses each output line into a device. It then finds .bin
 * firmware files in a folder chosen by model and hardware major version, and fills two comboboxes.
 * Selecting a device reloads its firmware list, which enables or disables the Flash button.
 * Flashing runs the tool on a background task while a GLib timer on the main loop polls two shared
 * flags, then re-enables the controls, reports the result and refreshes the device list.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Threading.Tasks;
using Gtk;

public partial class MainWindow : Gtk.Window
{
    readonly string StartupDiretory;
    List<FirmwareUpdateGUI.BxDevice> devices = new List<FirmwareUpdateGUI.BxDevice>();
    /// <summary>
    /// Kept in the same order as the firmware combobox entries, so the combobox's active index
    /// selects the file to flash.
    /// </summary>
    List<FirmwareUpdateGUI.BxFirmware> firmwaresForActiveDevice = new List<FirmwareUpdateGUI.BxFirmware>();
    FirmwareUpdateGUI.GtkUtil util;
    readonly string firmwareToolPath;

    /// <summary>
    /// Written when the flashing task ends and read by the progress timer; flashingComplete is
    /// reset to false each time the timer starts.
    /// </summary>
    bool flashingComplete = false;
    bool flashingSuccess = false;

    public MainWindow()
        : base(Gtk.WindowType.Toplevel)
    {
        Build();
        util = new FirmwareUpdateGUI.GtkUtil(this);

        // The tool path is built next to the entry assembly, so it is found regardless of the
        // working directory.
        StartupDiretory = System.IO.Path.GetDirectoryName(Assembly.GetEntryAssembly().Location);
        firmwareToolPath = System.IO.Path.Combine(StartupDiretory, "bxusb.exe");

        UpdateDeviceList();
    }

    protected void OnDeleteEvent(object sender, DeleteEventArgs a)
    {
        Gtk.Application.Quit();
        // Marking the event handled stops the default delete handling; the application exits
        // because the main loop was quit.
        a.RetVal = true;
    }

    void UpdateDeviceCombobox()
    {
        // Clear removes the old cell renderers, so a fresh list store and text renderer are
        // attached before rows are added; rows follow the order of devices, so the active index
        // selects a device.
        comboboxDevices.Clear();
        Gtk.ListStore devicelistStore = new Gtk.ListStore(typeof(string));
        comboboxDevices.Model = devicelistStore;
        Gtk.CellRendererText cellDevice = new Gtk.CellRendererText();
        comboboxDevices.PackStart(cellDevice, true);
        comboboxDevices.AddAttribute(cellDevice, "text", 0);

        foreach (var d in devices)
        {
            // Example: firmware version 1.6 is shown as "Firmware: 1.6", because ToString(2)
            // prints only major and minor.
            comboboxDevices.AppendText("Bridalio " + d.Model + " " + d.Name + " (" + d.Serial + ") - Firmware: " + d.FirmwareVersion.ToString(2));
        }

        // With no devices nothing is selected and Active stays -1.
        if (devices.Count > 0)
        {
            comboboxDevices.Active = 0;
        }
    }

    /// <summary>
    /// Rebuilds the device list from scratch on every call by running the tool's list command and
    /// waiting for its output to end.
    /// </summary>
    void UpdateDeviceList()
    {
        devices.Clear();
        
        var bxusbInfo = new Process
        {
            StartInfo = new ProcessStartInfo
            {
                FileName = "mono",
                Arguments = "\"" + firmwareToolPath + "\" list",
                UseShellExecute = false,
                RedirectStandardOutput = true,
                CreateNoWindow = true
            }
        };
        
        bxusbInfo.Start();
        
        // Reads until the tool closes its output, so this call blocks the calling thread for as
        // long as the tool runs.
        while (!bxusbInfo.StandardOutput.EndOfStream)
        {
            var line = bxusbInfo.StandardOutput.ReadLine();
            // ID: 004:007, BX46P gs, SN: 15021427, HW: 02.06, FW: 01.06
            var m = Regex.Match(line, @"ID:\s(?<bus>\d{3}):(?<dev>\d{3}),\s+(?<model>BX\d{2}P?)\s(?<name>[^,]+),\sSN:\s(?<serial>[^,]+),\sHW:\s(?<hw_major>\d{2})\.(?<hw_minor>\d{2}),\sFW:\s(?<fw_major>\d{2})\.(?<fw_minor>\d{2})");

            // Lines that don't match the pattern are skipped. For a match, "HW: 01.03" becomes
            // Version 1.3, since int.Parse drops the leading zero.
            if (m.Success)
            {
                var deviceName = m.Groups["name"].Value;
                var busNumber = int.Parse(m.Groups["bus"].Value);
                var deviceNumber = int.Parse(m.Groups["dev"].Value);
                var serial = m.Groups["serial"].Value;
                var model = m.Groups["model"].Value;
                var hwVersion = new Version(int.Parse(m.Groups["hw_major"].Value), int.Parse(m.Groups["hw_minor"].Value));
                var fwVersion = new Version(int.Parse(m.Groups["fw_major"].Value), int.Parse(m.Groups["fw_minor"].Value));

                devices.Add(new FirmwareUpdateGUI.BxDevice
                {
                    Model = (FirmwareUpdateGUI.BxDeviceModel) Enum.Parse(typeof(FirmwareUpdateGUI.BxDeviceModel), model),
                    BusNumber = busNumber,
                    DeviceNumber = deviceNumber,
                    Name = deviceName,
                    Serial = serial,
                    HardwareVersion = hwVersion,
                    FirmwareVersion = fwVersion,
                });
            }
        }
        
        UpdateDeviceCombobox();

        // Called explicitly so the firmware list follows the new selection; with no devices the
        // index is -1 and the firmware list becomes empty.
        SelectedIndexChanged(this, EventArgs.Empty);
    }

    private string GetFirmwareFolder(FirmwareUpdateGUI.BxDeviceModel model, Version hardwareVersion)
    {
        // Example: model BX32P with hardware 2.6 gives <startup>/firmware/BX32P/V2. The minor
        // hardware number is ignored. A missing folder is shown to the user as a warning and gives
        // null, so the device has no firmware to choose.
        var firmwareDirectory = StartupDiretory + "/firmware/" + Enum.GetName(typeof(FirmwareUpdateGUI.BxDeviceModel), model) + "/V" + hardwareVersion.Major;
        if (!Directory.Exists(firmwareDirectory))
        {
            util.ShowWarning("Firmware Directory doesn't exists: " + firmwareDirectory);
            return null;
        }

        return firmwareDirectory;
    }

    /// <summary>
    /// Rebuilds the firmware combobox from firmwaresForActiveDevice in the same order, labelling
    /// entries and choosing the first one when there is any.
    /// </summary>
    void UpdateFirmwareCombobox()
    {
        comboboxFirmware.Clear();
        Gtk.ListStore firmwareListStore = new Gtk.ListStore(typeof(string));
        comboboxFirmware.Model = firmwareListStore;
        Gtk.CellRendererText cellFirmware = new Gtk.CellRendererText();
        comboboxFirmware.PackStart(cellFirmware, true);
        comboboxFirmware.AddAttribute(cellFirmware, "text", 0);

        foreach (var firmware in firmwaresForActiveDevice)
        {                        
            // Major versions of 3 and above are marked as beta; for example 3.1 shows "Firmware:
            // 3.1 (BETA)".
            if (firmware.FirmwareVersion.Major >= 3)
            {
                comboboxFirmware.AppendText("Firmware: " + firmware.FirmwareVersion.ToString(2) + " (BETA)");
            }
            else
            {
                comboboxFirmware.AppendText("Firmware: " + firmware.FirmwareVersion.ToString(2));
            }
        }
        if (firmwaresForActiveDevice.Count > 0)
        {
            comboboxFirmware.Sensitive = true;
            comboboxFirmware.Active = 0;
        }
        else
        {
            comboboxFirmware.Sensitive = false;
            // With an empty list no selection is made, so the Flash button state is updated by
            // calling the selection handler directly.
            ComboboxFirmware_SelectedIndexChanged(this, EventArgs.Empty);
        }
    }

    void UpdateFirmwareList(int deviceIndex)
    {
        firmwaresForActiveDevice.Clear();

        if(deviceIndex >= 0 && deviceIndex < devices.Count)
        {
            var d = devices[deviceIndex];
            var firmwareDirectory = GetFirmwareFolder(d.Model, d.HardwareVersion);

            // A missing firmware folder gives null, which is treated as a folder with no files.
            var files = firmwareDirectory == null ? new string[0] : Directory.GetFiles(firmwareDirectory, "*.bin");
            // Example: "Bx40v105ek.bin" gives major 1 and minor 05, so Version 1.5; .bin files
            // that don't match are ignored.
            var fileNamePattern = @"Bx(32P?|40|48)(I*)?v(?<major>\d)(?<minor>\d{2})ek.bin";

            foreach(var file in files)
            {
                var fileName = System.IO.Path.GetFileName(file);
                var m = Regex.Match(fileName, fileNamePattern);

                if(m.Success)
                {
                    var fw_major = int.Parse(m.Groups["major"].Value);
                    var fw_minor = int.Parse(m.Groups["minor"].Value);

                    // Each match goes to the front, so the list ends in reverse of the order the
                    // files were found, and the last found becomes the default selection.
                    firmwaresForActiveDevice.Insert(0,new FirmwareUpdateGUI.BxFirmware
                    {
                        FirmwareVersion = new Version(fw_major,fw_minor),
                        FilePath = file
                    });
                }
            }

        }

        UpdateFirmwareCombobox();
    }

    protected void BtnRefreshClicked(object sender, EventArgs e)
    {
        // Controls stay disabled while the device list is reloaded, then the comboboxes and
        // refresh button are enabled again.
        comboboxFirmware.Sensitive = false;
        comboboxDevices.Sensitive = false;
        BtnRefresh.Sensitive = false;
        BtnFlash.Sensitive = false;
        UpdateDeviceList();
        comboboxFirmware.Sensitive = true;
        BtnRefresh.Sensitive = true;
        comboboxDevices.Sensitive = true;

        // Flash is enabled only when a device was found and the active device has at least one
        // firmware file.
        if (devices.Count > 0 && firmwaresForActiveDevice.Count > 0)
        {
            BtnFlash.Sensitive = true;
        }
        else
        {
            BtnFlash.Sensitive = false;
            util.ShowMessage("Couldn't find any connected Bridalio USB device.");
        }
    }

    protected void SelectedIndexChanged(object sender, EventArgs e)
    {
        var index = this.comboboxDevices.Active;

        // Any out-of-range index, including -1 for no selection, becomes -1, which empties the
        // firmware list.
        UpdateFirmwareList(index >= 0 && index < devices.Count ? index : -1);
    }

    /// <summary>
    /// Flashes a device by running the tool's flash command on a background task. It returns true
    /// only when the tool exits with code 0. Version equality compares values, so a device on 1.6
    /// and a file parsed as 1.6 trigger the confirmation.
    /// </summary>
    private async Task<bool> flashDevice(FirmwareUpdateGUI.BxDevice selectedDevice, FirmwareUpdateGUI.BxFirmware selectedFirmware)
    {
        if (selectedDevice.FirmwareVersion == selectedFirmware.FirmwareVersion)
        {
            if (util.ShowDialog(ButtonsType.OkCancel, "The choosen firmware version is already present on the USB device.\n\nDo you want to program the USB device with the same firmware again?") == ResponseType.Cancel)
            {
                // On cancel, the controls disabled by FlashBtn_Clicked are restored here, because
                // the timer that would restore them is never started.
                this.BtnFlash.Sensitive = true;
                this.BtnRefresh.Sensitive = true;
                this.comboboxDevices.Sensitive = true;
                this.comboboxFirmware.Sensitive = true;
                this.checkTerms.Sensitive = true;
                return false;
            }
        }

        // The timer starts before the tool runs, so the bar pulses while the background task
        // waits.
        StartFlashingProgressbarAnimation();

        var factory = new System.Threading.Tasks.TaskFactory();
        var task = factory.StartNew(() =>
        {
            var bxusb = new Process
            {
                StartInfo = new ProcessStartInfo
                {
                    FileName = "mono",
                    Arguments = "\"" + firmwareToolPath + "\"" + String.Format(" flash {0:D3}:{1:D3} \"{2}\"", selectedDevice.BusNumber, selectedDevice.DeviceNumber, selectedFirmware.FilePath),
                    UseShellExecute = false,
                    RedirectStandardOutput = true,
                    CreateNoWindow = true
                }
            };
            bxusb.Start();
            bxusb.WaitForExit();

            if (bxusb.ExitCode == 0)
                return true; // success
            else
                return false; // not ok
        });

        var success = await task;
        
        // The result is stored before the completion flag, so a timer tick that sees completion
        // also reads the final result.
        flashingSuccess = success;
        flashingComplete = true;

        return success;
    }

    /// <summary>
    /// Pulses the progress bar every 100 ms on the main loop until flashingComplete is set.
    /// Returning true keeps the timeout and returning false removes it. The completion branch runs
    /// exactly once.
    /// </summary>
    private void StartFlashingProgressbarAnimation()
    {
        flashingComplete = false;

        GLib.Timeout.Add(100, () =>
        {
            progressbarFlash.Pulse();
            progressbarFlash.Text = "Flashing Firmware - please wait";

            if (flashingComplete)
            {
                progressbarFlash.Fraction = 0;
                progressbarFlash.Text = " ";

                this.BtnFlash.Sensitive = true;
                this.checkTerms.Sensitive = true;
                this.BtnRefresh.Sensitive = true;
                this.comboboxDevices.Sensitive = true;
                this.comboboxFirmware.Sensitive = true;

                if (flashingSuccess)
                {
                    util.ShowMessage("Success!\n\nPlease reconnect the flashed device now.");
                }
                else
                {
                    util.ShowWarning("Unexpected exit code.\n\nMaybe the firmware update failed.");
                }

                // The agreement checkbox is cleared so each new flash needs fresh consent. The
                // device list is then reloaded, since the flashed device is expected to reconnect.
                this.checkTerms.Active = false;
                BtnRefreshClicked(this, EventArgs.Empty);
                return false;
            }
            else
            {
                return true;
            }
        });
    }

    protected void FlashBtn_Clicked(object sender, EventArgs e)
    {
        // Flashing is refused until the agreement checkbox is ticked.
        if (!checkTerms.Active)
        {
            util.ShowWarning("You must agree to do the update on your own risk.\n\nPlease read all instructions carefully and check the checkbox if you agree to do the update on your own risk.");
            return;
        }

        this.BtnFlash.Sensitive = false;
        this.checkTerms.Sensitive = false;
        this.BtnRefresh.Sensitive = false;
        this.comboboxDevices.Sensitive = false;
        this.comboboxFirmware.Sensitive = false;
        // Both lookups rely on each combobox's active index matching the order of its backing
        // list.
        var selectedFirmware = firmwaresForActiveDevice[comboboxFirmware.Active];
        var selectedDevice = devices[comboboxDevices.Active];
        // The returned task is not awaited here; the progress timer handles completion and
        // restores the controls.
        flashDevice(selectedDevice, selectedFirmware);
    }

    protected void ComboboxFirmware_SelectedIndexChanged(object sender, EventArgs e)
    {
        var index = comboboxFirmware.Active;
        // The Flash button is enabled only for an index inside the firmware list; -1 or an empty
        // list disables it.
        var validSelection = (index >= 0 && index < firmwaresForActiveDevice.Count);

        if (validSelection)
        {            
            BtnFlash.Sensitive = true;
        }
        else
        {
            BtnFlash.Sensitive = false;
        }
    }
}
