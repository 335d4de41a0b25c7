/*
 * Drives an installer window: the constructor picks Japanese or default license text from the
 * thread culture, fills in the default install folder and program group, and builds the commands
 * the view binds to. GoNext runs the whole install on a background task in a fixed order: create
 * the install folder, extract three embedded zip resources into it through ZipCopyAndExtract,
 * create shortcuts, write an uninstall registry entry, then set ProcessFinished. Each stage pushes
 * ProgressValue through the UI dispatcher, with one-second pauses between stages. LaunchExe starts
 * the installed executable and closes the application.
 */
using System;
using System.IO;
using THCommon;
using System.Windows.Input;
using System.Windows;
using System.Threading.Tasks;
using System.Threading;
using ICSharpCode.SharpZipLib.Zip;
using System.Diagnostics;
using System.Runtime.InteropServices;

namespace GalvoTix
{
    public class MainWindowVM : NotifyPropertyChangedBase
    {
        #region FIELDS

        private string licenseText;
        public string LicenseText
        {
            get { return licenseText; }
            set
            {
                licenseText = value;
                NotifyPropertyChanged("LicenseText");
            }
        }

        #endregion

        private string installFolder;

        /// <summary>
        /// Target folder for extraction; the shortcut targets, icon path and registry
        /// InstallLocation are all built from it.
        /// </summary>
        public string InstallFolder
        {
            get { return installFolder; }
            set
            {
                installFolder = value;
                NotifyPropertyChanged("InstallFolder");
            }
        }

        private string programGroup;

        /// <summary>
        /// Used as the Start Menu folder name, the shortcut file name, the shortcut description and
        /// the uninstall registry subkey name.
        /// </summary>
        public string ProgramGroup
        {
            get { return programGroup; }
            set
            {
                programGroup = value;
                NotifyPropertyChanged("ProgramGroup");
            }
        }

        private int progressValue;

        /// <summary>
        /// Runs from 0 to 100 in steps set by GoNext: 50 after folder creation, 57, 65, 72 and 80
        /// during extraction, then 80 and 100.
        /// </summary>
        public int ProgressValue
        {
            get { return progressValue; }
            set
            {
                progressValue = value;
                NotifyPropertyChanged("ProgressValue");
            }
        }

        private bool processFinished;

        public bool ProcessFinished
        {
            get { return processFinished; }
            set
            {
                processFinished = value;
                NotifyPropertyChanged("ProcessFinished");
            }
        }

        #region Constructor

        private bool isJP;

        public bool IsJP
        {
            get { return isJP; }
            set
            {
                isJP = value;
                NotifyPropertyChanged("IsJP");
            }
        }

        public MainWindowVM()
        {
            // The culture name is compared to "ja-JP" ignoring case; any other culture, including
            // plain "ja", gets the default string table.
            IsJP = string.Compare(System.Threading.Thread.CurrentThread.CurrentCulture.Name, "ja-JP", true) == 0;
            LicenseText = IsJP ? Properties.StringTable_ja_JP.LicenseText : Properties.StringTable.LicenseText;
            InstallFolder = GlobalParams.DEFAULT_INSTALL_FOLDER;
            ProgramGroup = GlobalParams.DEFAULT_PROGRAM_GROUP;
            ProgressValue = 0;
            ProcessFinished = false;

            // Every failure in this sequence except a zip write or extract failure is caught and
            // ignored, so the install carries on to the next step.
            GoNext = new RelayCommand(args => {
                // The install runs on a thread-pool task so the window stays responsive;
                // ProgressValue changes are queued to the UI thread with BeginInvoke.
                Task.Factory.StartNew(() =>
                {
                    // create install folder when it does not exit
                    if (string.IsNullOrWhiteSpace(InstallFolder))
                    {
                        InstallFolder = GlobalParams.DEFAULT_INSTALL_FOLDER;
                    }
                    if (string.IsNullOrWhiteSpace(ProgramGroup))
                    {
                        ProgramGroup = GlobalParams.DEFAULT_PROGRAM_GROUP;
                    }
                    try
                    {
                        if (!Directory.Exists(InstallFolder))
                        {
                            Directory.CreateDirectory(InstallFolder);
                        }
                    }
                    catch (Exception ex) { }
                    // progress update
                    Application.Current.Dispatcher.BeginInvoke(new Action(() =>
                    {
                        ProgressValue = 50;
                    }));
                    Thread.Sleep(1000);
                    // Zip copy and extract
                    ZipCopyAndExtract(progress =>
                    {
                        // progress update
                        Application.Current.Dispatcher.BeginInvoke(new Action(() =>
                        {
                            // Maps the extractor's 0–100 callback value onto the 50–80 band with
                            // integer division, for example 25 gives 50 + 750/100 = 57 and 100
                            // gives 80.
                            ProgressValue = 50 + (30 * progress) / 100;
                        }));
                        // Each of the six callbacks pauses the worker for a second, so extraction
                        // adds about six seconds on top of the stage pauses.
                        Thread.Sleep(1000);
                        // Returning false tells ZipCopyAndExtract to keep going; this callback
                        // never requests a cancel.
                        return false;
                    });
                    // progress update
                    Application.Current.Dispatcher.BeginInvoke(new Action(() =>
                    {
                        ProgressValue = 80;
                    }));
                    Thread.Sleep(1000);
                    // create ProgramGroup directory in Start Menu
                    string groupDir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonPrograms), ProgramGroup);
                    try
                    {
                        if (!Directory.Exists(groupDir))
                        {
                            Directory.CreateDirectory(groupDir);
                        }
                    }
                    catch (Exception ex) { }
                    try
                    {
                        // The same shortcut, named ProgramGroup + ".lnk", is written once into the
                        // Start Menu group folder and once onto the desktop.
                        string[] dirs = { groupDir, Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) };
                        foreach (var dir in dirs)
                        {
                            // A COM object is created from this CLSID and late-bound through
                            // dynamic, so its CreateShortcut members are resolved at run time.
                            Type t = Type.GetTypeFromCLSID(new Guid("72C24DD5-D70A-438B-8A42-98424B88AFB8"));
                            dynamic shell = Activator.CreateInstance(t);
                            var sc = shell.CreateShortcut(Path.Combine(dir, ProgramGroup + ".lnk"));
                            sc.TargetPath = Path.Combine(InstallFolder, GlobalParams.BOOSTER_EXE_NAME);
                            sc.Description = ProgramGroup;
                            sc.IconLocation = Path.Combine(InstallFolder, GlobalParams.EXE_IOCN_NAME);
                            // The working directory is the folder holding the shortcut, not the
                            // install folder.
                            sc.Workingdirectory = dir;
                            sc.Save();
                            // Both COM objects are released on every pass, and a new shell object
                            // is created for the next folder.
                            Marshal.FinalReleaseComObject(sc);
                            Marshal.FinalReleaseComObject(shell);
                        }
                    }
                    catch (Exception ex) { }
                    try
                    {
                        // An entry under HKLM's Uninstall key is what lists the program in the
                        // system's installed-programs list; its UninstallString points at
                        // uninstallEx.exe, which the third zip resource supplies.
                        using (var key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(string.Format(@"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\{0}", ProgramGroup)))
                        {
                            key.SetValue("DisplayName", ProgramGroup);
                            key.SetValue("InstallLocation", InstallFolder);
                            key.SetValue("DisplayIcon", Path.Combine(InstallFolder, GlobalParams.EXE_IOCN_NAME));
                            key.SetValue("Publisher", GlobalParams.COMPANY_NAME);
                            key.SetValue("UninstallString", Path.Combine(InstallFolder, "uninstallEx.exe"));
                            key.SetValue("DisplayVersion", ProjectCommon.ProductVersion);
                            key.SetValue("ProgramGroup", ProgramGroup);
                            key.Close();
                        }
                    }
                    catch(Exception ex)
                    {
                    }
                    // progress update
                    Application.Current.Dispatcher.BeginInvoke(new Action(() =>
                    {
                        ProgressValue = 100;
                    }));
                    Thread.Sleep(1000);
                    // Set directly on the worker thread after the final pause, marking the end of
                    // GoNext.
                    ProcessFinished = true;
                });
            });

            // The application shuts down even when starting the executable fails, because that
            // exception is caught and ignored.
            LaunchExe = new RelayCommand(args => {

                // launch process of booster
                try
                {
                    Process.Start(Path.Combine(InstallFolder, GlobalParams.BOOSTER_EXE_NAME));
                }
                catch (Exception ex) { }
                Application.Current.Shutdown();
            });

            DoCancel = new RelayCommand(args => {
            });
        }
        #endregion

        #region PUBELIC METHOD
        /// <summary>
        /// Zip copy and extract 
        /// </summary>
        /// <param name="progressAction">When return value is true, do cancel</param>
        private void ZipCopyAndExtract(Func<int, bool> progressAction)
        {
            // Three entries, each pairing a temp subfolder name and zip file name with the
            // embedded resource bytes; they are extracted in this order.
            var resForInstall = new[] {
                new { TempDirName = GlobalParams.MT4_TEMP_DIR_NAME, ZipName = "GalvoTix MetaTrader temp.zip", Res = Properties.Resources.mt4new },
                new { TempDirName = GlobalParams.BOOSTER_TEMP_DIR_NAME, ZipName = "booster temp.zip", Res = Properties.Resources.booster },
                new { TempDirName = GlobalParams.UNINSTALLEX_TEMP_DIR_NAME, ZipName = "uninstallEx temp.zip", Res = Properties.Resources.uninstallEx } };

            // iterate Settings object
            for (int i = 0; i < resForInstall.Length; i++)
            {
                var resInfo = resForInstall[i];
                // make setting temp directory
                var tempDirName = Path.Combine(Path.GetTempPath(), resInfo.TempDirName);
                try
                {
                    if (!Directory.Exists(tempDirName))
                    {
                        Directory.CreateDirectory(tempDirName);
                    }
                }
                catch (Exception ex)
                {
                    // do nothing
                }
                var srcFile = "";
                var destDir = "";
                var zipFileName = Path.Combine(tempDirName, resInfo.ZipName);
                // Create setting zip file
                try
                {
                    // The resource bytes are written to disk so FastZip can extract from a file
                    // path.
                    File.WriteAllBytes(zipFileName, resInfo.Res);

                }
                catch (Exception ex)
                {
                    // A write failure is fatal: the error is shown, the temp folder is removed and
                    // the process exits with code -1.
                    MessageBox.Show(ex.Message, "error", MessageBoxButton.OK, MessageBoxImage.Hand);
                    // The temp folder may not exist, so a failed cleanup must not skip the exit.
                    try { Directory.Delete(tempDirName, true); } catch (Exception) { }
                    Environment.Exit(-1);
                    break;
                }
                // Progress update
                if (progressAction != null && progressAction((i + 1) * 100 / 4))
                {
                    // canceled
                    return;
                }
                // Expand the setting zip file
                srcFile = zipFileName;
                destDir = InstallFolder;
                string keyStr = "";
                try
                {
                    // Extraction restores file attributes and timestamps from the archive and
                    // keeps empty directories, writing straight into InstallFolder.
                    var fastZip = new FastZip() { RestoreAttributesOnExtract = true, RestoreDateTimeOnExtract = true, CreateEmptyDirectories = true };
                    fastZip.ExtractZip(srcFile, destDir, keyStr);
                }
                catch (Exception ex)
                {
                    // An extract failure is fatal in the same way as a write failure.
                    MessageBox.Show(ex.Message, "error", MessageBoxButton.OK, MessageBoxImage.Hand);
                    Directory.Delete(tempDirName, true);
                    Environment.Exit(-1);
                    break;
                }
                // Delete Temp Dir
                try
                {
                    // The temp subfolder and its zip are removed after a successful extract; a
                    // failed delete is ignored.
                    Directory.Delete(tempDirName, true);
                }
                catch (Exception ex) { }
                // Progress update
                if (progressAction != null && progressAction((i + 2) * 100 / 4))
                {
                    // canceled
                    return;
                }
            }
        }

        public ICommand GoNext { get; private set; }

        public ICommand DoCancel { get; private set; }

        public ICommand LaunchExe { get; private set; }
        
        public ICommand ShowSettings { get; private set; } = new RelayCommand(o => {
            return;
        });

        #endregion
    }
}
