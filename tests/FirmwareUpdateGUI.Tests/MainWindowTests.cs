/*
 * Checks the state of a newly built main window: no device selected, Flash disabled and the
 * consent box cleared.
 */
using System;
using System.Reflection;
using Xunit;

public class MainWindowTests
{
    static T Field<T>(object window, string name)
    {
        return (T)typeof(MainWindow).GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(window);
    }

    [Fact]
    public void WindowOpensWithoutHelperWithEmptyListAndFlashDisabled()
    {
        // GTK must be initialised before the window builds its widgets.
        Gtk.Application.Init();
        var window = new MainWindow();
        try
        {
            // Active is -1 because the device list is empty.
            Assert.Equal(-1, Field<Gtk.ComboBox>(window, "comboboxDevices").Active);
            Assert.False(Field<Gtk.Button>(window, "BtnFlash").Sensitive);
            Assert.False(Field<Gtk.CheckButton>(window, "checkTerms").Active);
        }
        finally
        {
            window.Destroy();
        }
    }
}
