/*
 * Keeps one running instance per user and passes the command line arguments of later instances to
 * it through files in the user's application data folder. IsFirstInstance scans *.lock files named
 * by process id and prunes dead or stale ones. If no live owner is found, it writes this process's
 * lock and starts a 20 ms polling timer. A later instance calls SendArgumentsToRunningInstance
 * instead, which drops an *.args file that the first instance's timer reads, deletes and reports
 * through ArgumentsReceived. Dispose removes the lock only for the first instance and stops the
 * timer.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text;
using System.Timers;

namespace Bridalio.Splash
{
    internal class PureSingleInstanceApplicationController : IDisposable
    {
        private readonly string _manufacturerDir;
        private readonly string _applicationDataDir;
        /// <summary>
        /// Starts as instance.lock but is replaced by CreateLockFile with the process-id lock name
        /// that DeleteLock later removes.
        /// </summary>
        private string _lockFilePath;
        /// <summary>
        /// This is a System.Timers.Timer, so Elapsed, and with it ArgumentsReceived, fires on a
        /// thread-pool thread rather than the UI thread.
        /// </summary>
        private Timer _timer;
        private bool _isFirstInstance;
        /// <summary>
        /// Set once IsFirstInstance has run; later calls return the cached _isFirstInstance without
        /// rescanning or creating another lock.
        /// </summary>
        private bool _isInitialized;
        /// <summary>
        /// Raised with the lines of each received *.args file, on the timer's thread.
        /// </summary>
        public event EventHandler<PureStringCollectionEventArgs> ArgumentsReceived;

        /// <summary>
        /// Create Directory structure
        /// </summary>
        private void EnsureDirectoriesExists()
        {
            if (Directory.Exists(_applicationDataDir)) return;
            if (!Directory.Exists(_manufacturerDir))
            {
                Directory.CreateDirectory(_manufacturerDir);
            }
            Directory.CreateDirectory(_applicationDataDir);
        }

        /// <summary>
        /// Init the IPC interface for commandline arguments
        /// </summary>
        private void SetupArgumentsIpc()
        {
            // Argument files left from before this instance started are removed so they are not
            // replayed to the new splash screen.
            var fileNames = Directory.GetFiles(_applicationDataDir, "*.args");
            foreach (var fileName in fileNames)
            {
                File.Delete(fileName);
            }
            // Polls the folder every 20 ms for new argument files; polling stops only when Dispose
            // disables the timer.
            _timer = new Timer(20);
            _timer.Elapsed += TimerOnElapsed;
            _timer.Enabled = true;
        }

        private void TimerOnElapsed(object sender, ElapsedEventArgs elapsedEventArgs)
        {
            // Each tick handles every *.args file present at that moment.
            var files = Directory.GetFiles(_applicationDataDir, "*.args");
            foreach (var file in files)
            {
                LoadAndProcessArguments(file);
            }
        }

        /// <summary>
        /// Reads one argument file written by SendArgumentsToRunningInstance and raises
        /// ArgumentsReceived with its lines, trying the read up to six times while it fails.
        /// </summary>
        private void LoadAndProcessArguments(string fullPath)
        {
            var counter = 0;
            bool success;
            string[] args = null;
            do
            {
                counter++;
                try
                {
                    //files are quickly stored so this should be enough
                    try
                    {
                        // FileShare.ReadWrite lets the open succeed even while another process
                        // still has the file open.
                        using (var fs = new FileStream(fullPath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                        {
                            var bytes = new byte[fs.Length];
                            fs.Read(bytes, 0, bytes.Length);
                            // The last byte is the trailing newline the sender appends, so it is
                            // dropped before splitting; e.g. the bytes of "app.exe\n-p\n50\n" give
                            // app.exe, -p and 50.
                            var data = Encoding.UTF8.GetString(bytes, 0, (int) (fs.Length - 1));
                            args = data.Split('\n');
                            success = true;
                        }
                    }
                    catch (Exception)
                    {
                        success = false;
                    }                  
                }
                finally
                {
                    // The file is removed whether or not the read worked, so the next timer tick
                    // does not pick it up again.
                    File.Delete(fullPath);
                }
            } while (!success && counter < 6);
            // args stays null when every attempt failed, and then no event is raised.
            if (args != null)
            {
                OnArgumentsReceived(new PureStringCollectionEventArgs(args));
            }
        }

        protected void OnArgumentsReceived(PureStringCollectionEventArgs e)
        {
            // Copying the delegate first means a handler removed between the null check and the
            // call cannot cause a null reference.
            var handler = ArgumentsReceived;
            if (handler != null) handler(this, e);
        }

        /// <summary>
        /// Builds ApplicationData\companyName\productName and creates it if missing; no lock is
        /// taken until IsFirstInstance runs.
        /// </summary>
        public PureSingleInstanceApplicationController(string companyName, string productName)
        {
            var appDataDir = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            _manufacturerDir = Path.Combine(appDataDir, companyName);
            _applicationDataDir = Path.Combine(_manufacturerDir, productName);
            _lockFilePath = Path.Combine(_applicationDataDir, "instance.lock");
            // if a instance runs elsewhere, this will not work:(
            EnsureDirectoriesExists();
        }

        public void CreateLockFile()
        {
            var currentProcess = Process.GetCurrentProcess();
            // The lock is named after this process id so other instances can check whether its
            // owner is still alive.
            _lockFilePath = Path.Combine(_applicationDataDir, currentProcess.Id + ".lock");
            using (var fs = File.Create(_lockFilePath))
            {
                fs.Close();
            }
        }

        /// <summary>
        /// Returns true when no live process owns a lock in the folder; on that first call it also
        /// creates this process's lock and starts the argument polling.
        /// </summary>
        public bool IsFirstInstance()
        {
            if (_isInitialized) return _isFirstInstance;

            var files = Directory.GetFiles(_applicationDataDir, "*.lock");
            // Assumed first until a lock with a live owner is found.
            _isFirstInstance = true;
            var instanceRuns = false;
            if (files.Length > 0)
            {
                foreach (var file in files)
                {
                    var fileName = Path.GetFileNameWithoutExtension(file);
                    if (fileName != null)
                    {
                        try
                        {
                            var processId = int.Parse(fileName);
                            var process = Process.GetProcessById(processId);
                            // Locks whose process has exited, or started after the lock was written
                            // (a reused process id), are removed. A name that is not a number or a
                            // missing process throws, and the catch deletes that lock.
                            if (process.HasExited || process.StartTime > File.GetLastWriteTime(file))
                            {
                                File.Delete(file);
                            }
                            else if (instanceRuns)
                            {
                                File.Delete(file);
                                process.Kill();
                            }
                            else
                            {
                                // The first live owner found is treated as the running instance
                                // that will receive arguments.
                                instanceRuns = true;
                                _isFirstInstance = false;
                            }
                        }
                        catch (Exception)
                        {
                            File.Delete(file);
                        }
                    }
                }
            }
            _isInitialized = true;
            // A later instance neither writes a lock nor polls for arguments.
            if (!_isFirstInstance) return _isFirstInstance;

            CreateLockFile();
            SetupArgumentsIpc();
            return true;
        }

        public void SendArgumentsToRunningInstance(IList<string> args)
        {
            // An empty list writes no file, so the running instance receives nothing.
            if (args.Count == 0) return;
            // Data goes to a temp file first and is only then moved in under the *.args name, so
            // the polling timer only matches files whose content is complete.
            var tempFile = Path.GetTempFileName();          
            var data = "";
            // Each argument is followed by a newline, e.g. [app.exe, -q] becomes "app.exe\n-q\n";
            // the reader drops the final newline before splitting.
            data = args.Aggregate(data, (current, arg) => current + (arg + '\n'));
            var bytes = Encoding.UTF8.GetBytes(data);
            using (var fs = new FileStream(tempFile, FileMode.Create, FileAccess.Write, FileShare.Read))
            {
                // finally write file
                fs.Write(bytes, 0, bytes.Length);
            }
            // Reusing the temp file's unique base name keeps concurrent senders from choosing the
            // same *.args name.
            var argPath = Path.Combine(_applicationDataDir, Path.GetFileNameWithoutExtension(tempFile) + ".args");
            File.Move(tempFile, argPath);
        }

        public void DeleteLock()
        {
            if (File.Exists(_lockFilePath))
            {
                File.Delete(_lockFilePath);
            }
        }

        public void Dispose()
        {
            // delete lock only if the process was really started
            if (_isInitialized && _isFirstInstance) DeleteLock();
            // and release Timer resources
            if (_timer != null)
            {
                // Disabled before disposal so no further polling ticks start.
                _timer.Enabled = false;
                _timer.Dispose();
            }
        }
    }
}
