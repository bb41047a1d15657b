using System;
using System.Windows.Forms;

namespace Bridalio.Splash
{
    static class Program
    {
        /// <summary>
        /// Der Haupteinstiegspunkt für das Programm.
        /// </summary>
        [STAThread]
        static void Main()
        {
            // Instance state lives under ApplicationData\Bridalio\Prog-Express-Splash.
            using (var application = new PureSingleInstanceApplicationController("Bridalio", "Prog-Express-Splash"))
            {                               
                // Only the first instance shows the form. Later ones forward their arguments and
                // exit.
                if (application.IsFirstInstance())
                {
                    Application.EnableVisualStyles();
                    // tell .NET to not use GDI+ to do the rendering:)
                    Application.SetCompatibleTextRenderingDefault(false );
                    using (var splashscreen = new Splashscreen())
                    {                        
                        // Routes options forwarded by later launches into the same parser as the
                        // command line.
                        application.ArgumentsReceived += splashscreen.ReceiveArguments;
                        Application.Run(splashscreen);
                    }
                }
                else
                {
                    // get the arguments if start by doppelclick or new instance
                    var rawArgs = Environment.GetCommandLineArgs();
                    if (rawArgs.Length > 0)
                    {
                        // send all arguments to the running instance
                        application.SendArgumentsToRunningInstance(rawArgs);
                        // Exit skips the controller's Dispose. A second instance created no lock
                        // file and no timer, so nothing is left to remove.
                        Environment.Exit(0);
                    }
                }
            }         
        }//Main       
    }
}
