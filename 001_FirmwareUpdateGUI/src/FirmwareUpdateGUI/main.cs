/*
 * Starts the GTK application with the main window and holds the plain data types for a detected
 * USB device and a firmware file, plus a small helper for modal message dialogs. Main initialises
 * GTK, shows the window, then blocks in Gtk.Application.Run until the main loop is quit. Devices
 * and firmware versions are stored as System.Version values with only major and minor parts.
 */
using System;
using Gtk;
using FirmwareUpdateGUI;

namespace FirmwareUpdateGUI
{
    class MainClass
    {
        public static void Main(string[] args)
        {
            Gtk.Application.Init();
            MainWindow win = new MainWindow();
            win.Show();
            Gtk.Application.Run();
        }
    }

    public enum BxDeviceModel
    {
        BX32,
        BX32P,
        BX40,
        BX48
    }

    public class BxDevice
    {
        public BxDeviceModel Model { get; set; }
        public int BusNumber { get; set; }
        public int DeviceNumber { get; set; }
        public String Name { get; set; }
        public String Serial { get; set; }
        public Version HardwareVersion { get; set; }
        public Version FirmwareVersion { get; set; }
    }

    public class BxFirmware
    {
        public Version FirmwareVersion { get; set; }
        public string FilePath { get; set; }
    }

    /// <summary>
    /// Wraps modal message boxes parented to one window; each call blocks in Run until the user
    /// answers, then destroys and disposes the dialog.
    /// </summary>
    public class GtkUtil
    {
        Gtk.Window _owner;

        public GtkUtil(Gtk.Window owner)
        {
            _owner = owner;
        }

        public void ShowMessage(string format, params object[] args)
        {
            using (var d = new MessageDialog(_owner, DialogFlags.Modal, MessageType.Info, ButtonsType.Ok, format, args))
            {
                d.Run();
                d.Destroy();
            }
        }

        public void ShowWarning(string format, params object[] args)
        {
            using (var d = new MessageDialog(_owner, DialogFlags.Modal, MessageType.Warning, ButtonsType.Ok, format, args))
            {
                d.Run();
                d.Destroy();
            }
        }

        /// <summary>
        /// Returns the button the user pressed, so callers can compare it with ResponseType values
        /// such as Cancel for an OkCancel dialog.
        /// </summary>
        public ResponseType ShowDialog(ButtonsType buttons, string format, params object[] args)
        {
            ResponseType response;
            using (var d = new MessageDialog(_owner, DialogFlags.Modal, MessageType.Info, buttons, format, args))
            {
                response = (ResponseType)d.Run();
                d.Destroy();
            }
            return response;
        }
    }
}
