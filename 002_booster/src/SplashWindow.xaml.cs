/*
 * Shows a server-chosen splash image while starting terminal.exe, or just starts terminal.exe when
 * there is nothing to show. The constructor fetches a culture-specific info XML and validates it
 * with ReadParam. It reuses a cached image in the settings folder when its MD5 matches the given
 * hash, and otherwise downloads it. If any of these steps fails, it starts terminal.exe and sets
 * NoNeedToShowSplash. Once the window is loaded, a hook blocks Alt+F4, one timer starts
 * terminal.exe after a second, and another closes the window after the splash period; clicking the
 * image opens the optional link.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using System.Windows.Interop;
using System.Windows.Media.Imaging;
using System.Windows.Threading;
using System.Xml.Linq;

namespace booster
{
    // スプラッシュ表示
    public partial class SplashWindow : Window
    {
        // settings when the system is 'Japanese'
        private static readonly bool isJP = String.Compare(System.Threading.Thread.CurrentThread.CurrentCulture.Name, "ja-JP", true) == 0;
        private static readonly string SPLASH_ROOT_URL = GlobalParams.ROOT_URL + "splash/";
        /// <summary>
        /// Only an exact ja-JP culture name, compared ignoring case, picks splashInfoJp.xml. Any
        /// other name, such as en-US or ja, picks splashInfoEn.xml.
        /// </summary>
        private static readonly string SPLASH_INFO_XML_URL = SPLASH_ROOT_URL + string.Format("splashInfo{0}.xml", isJP ? "Jp" : "En");

        // if true, there is no need to show splash
        public bool NoNeedToShowSplash { get; set; } = false;
        // URL data which accessed when image clicked
        private string LinkUrl { get; set; } = "";

        // for key hook
        private readonly int WM_SYSKEYDOWN = 0x0104;
        /// <summary>
        /// Alt+F4 arrives as a WM_SYSKEYDOWN message whose wParam is VK_F4.
        /// </summary>
        private readonly int VK_F4 = 0x73;

        // for image info analysis
        private readonly string FILE_NAME_ELEM_NAME = "fileName";
        /// <summary>
        /// Names of the child elements looked up inside the info element of the XML.
        /// </summary>
        private readonly string HASH_ELEM_NAME = "hash";
        private readonly string LINK_ELEM_NAME = "link";
        private readonly string SPLASH_PERIOD_ELEM_NAME = "splashPeriod";

        // for terminal launch
        private readonly string TERMINAL_EXE_PATH = Path.Combine(CommonFunc.InstancePath, "terminal.exe");

        // for terminal boot after waiting for some msec
        private DispatcherTimer bootTimer;
        // for auto closing this window after waiting for some msec
        private DispatcherTimer endTimer;
        // for key hook to prevent closing by Alt+F4
        private HwndSource source;

        public SplashWindow()
        {
            InitializeComponent();

            // 情報取得し該当無い場合は terminal 起動のみで終了
            Logger.Log.Info(string.Format("accessing...{0}", SPLASH_INFO_XML_URL));
            // The short 1500 ms timeout keeps a slow server from delaying the terminal start. A
            // failure gives an empty string, which ReadParam rejects.
            string xml = CommonFunc.GetHttpResponse(SPLASH_INFO_XML_URL, "utf-8", 1500, m => { Logger.Log.Error(m); });
            // A period parsed as zero or less, for example from a non-numeric splashPeriod, also
            // means no splash.
            if (!ReadParam(xml, out string fileName, out string hash, out string link, out int splashPeriod) || splashPeriod <= 0)
            {
                LaunchMT4();
                // The window is closed here before it was ever shown. Setting the flag makes App
                // skip ShowDialog and shut down.
                this.Close();
                NoNeedToShowSplash = true;
                return;
            }

            // 現状有効な画像ファイルを表示
            string settingFolderPath = CommonFunc.SettingFolderPath;
            string filePath = Path.Combine(settingFolderPath, fileName);
            // fileName comes from the server. A rooted name, or one with .. segments, can resolve
            // outside the settings folder and is refused.
            if (!IsInFolder(filePath, settingFolderPath))
            {
                Logger.Log.Info(string.Format("{0} element is invalid.", FILE_NAME_ELEM_NAME));
                LaunchMT4();
                this.Close();
                NoNeedToShowSplash = true;
                return;
            }
            bool isLoaded = false;
            if (File.Exists(filePath))
            {
                Logger.Log.Info("image file exists.");
                // The hashes are compared ignoring case, so an uppercase hex hash in the XML still
                // matches. An unreadable file hashes to an empty string and never matches.
                string exHash = CommonFunc.CreateHash(filePath, FileShare.ReadWrite, (m) => { Logger.Log.Error(m); });
                if (String.Compare(hash, exHash, true) == 0)
                {
                    Logger.Log.Info("hash is same.");
                    try
                    {
                        splashImage.Source = new BitmapImage(new System.Uri(filePath));
                        LinkUrl = link;
                        isLoaded = true;
                        Logger.Log.Info("image is loaded.");
                    }
                    catch(Exception e2)
                    {
                        Logger.Log.Error(e2.Message);
                    }
                }
                else { Logger.Log.Info("hash is not same."); }
            }
            else { Logger.Log.Info("image file is missing."); }
            // サーバーから画像をダウンロードし同名ファイルで上書き、失敗時は terminal 起動のみで終了
            if (!isLoaded)
            {
                Logger.Log.Info(string.Format("downloading...{0}", SPLASH_ROOT_URL + fileName));
                if (!CommonFunc.DownloadFile((SPLASH_ROOT_URL + fileName), filePath, 5000, (m) => { Logger.Log.Error(m); }))
                {
                    LaunchMT4();
                    this.Close();
                    NoNeedToShowSplash = true;
                    return;
                }

                try
                {
                    // The fresh download is not compared with hash here. A load failure is only
                    // logged, leaving the window without an image and LinkUrl empty.
                    splashImage.Source = new BitmapImage(new System.Uri(filePath));
                    LinkUrl = link;
                    Logger.Log.Info("image is loaded.");
                }
                catch(Exception e3)
                {
                    Logger.Log.Error(e3.Message);
                }
            }

            // The hook needs the window handle, which exists only once the window is created, so
            // this setup waits for Loaded.
            Loaded += (sender, e)=>{
                source = HwndSource.FromHwnd(new WindowInteropHelper(this).Handle);
                source.AddHook(new HwndSourceHook(this.Hook));

                // start booting...
                bootTimer = new DispatcherTimer();
                // terminal.exe starts one second after loading. ReadParam keeps the period at 1100
                // ms or more, so with a 500 ms setting the launch comes at 1000 ms and the close
                // at 1100 ms.
                bootTimer.Interval = new TimeSpan(0, 0, 1);
                bootTimer.Tick += (_sender, _e)=>{
                    // Stopping the timer in its own handler makes each timer fire once.
                    bootTimer.Stop();
                    LaunchMT4();
                };
                bootTimer.Start();

                // start closing this window
                endTimer = new DispatcherTimer();
                endTimer.Interval = new TimeSpan(0, 0, 0, 0, splashPeriod);
                endTimer.Tick += (_sender, _e)=>{
                    endTimer.Stop();
                    Logger.Log.Info("splash will be closed.");
                    this.Close();
                };
                endTimer.Start();

                Logger.Log.Info("Loaded");
            };
            Closed += (sender, e)=>{
                Logger.Log.Info("Closed");
            };
            return;
        }

        // ファイルパスがフォルダ内に収まっているか確認
        private static bool IsInFolder(string filePath, string folderPath)
        {
            try
            {
                // GetFullPath resolves .. segments first. With folder C:\cfg\ and file
                // C:\cfg\..\a.png, the result C:\a.png fails the prefix test. Invalid path
                // characters throw, and the method returns false.
                string fullFolder = Path.GetFullPath(folderPath);
                // The trailing separator stops a sibling such as "...\GalvoTixX\f" from matching
                // the prefix "...\GalvoTix".
                if (!fullFolder.EndsWith(Path.DirectorySeparatorChar.ToString()))
                {
                    fullFolder += Path.DirectorySeparatorChar;
                }
                // Case is ignored in the prefix test.
                return Path.GetFullPath(filePath).StartsWith(fullFolder, StringComparison.OrdinalIgnoreCase);
            }
            catch (Exception)
            {
                return false;
            }
        }

        // terminal 起動
        private void LaunchMT4()
        {
            try
            {
                // A missing or failing terminal.exe is only logged, and callers go on as if it had
                // started.
                System.Diagnostics.Process.Start(TERMINAL_EXE_PATH);
                Logger.Log.Info("terminal will be launched.");
            }
            catch(Exception e)
            {
                Logger.Log.Error(e.Message);
            }
        }

        // 情報XML解析
        private bool ReadParam(string xml, out string fileName, out string hash, out string link, out int splashPeriod)
        {
            {
                // The outputs get empty or zero values first, so every false return leaves them in
                // that state.
                fileName = "";
                hash = "";
                link = "";
                splashPeriod = 0;

                if (String.IsNullOrWhiteSpace(xml))
                {
                    Logger.Log.Info("xml is empty.");
                    return false;
                }

                Dictionary<string, string> parse = new Dictionary<string, string>();
                try
                {
                    // Children of every info element are flattened into one map by local name. A
                    // repeated name makes ToDictionary throw, so that XML is rejected.
                    parse = XDocument.Parse(xml).Descendants("info")
                    .Elements().ToDictionary(i => i.Name.LocalName, i => i.Value);
                }
                catch (System.Exception e)
                {
                    Logger.Log.Error(e.Message);
                    return false;
                }

                if (!parse.ContainsKey(FILE_NAME_ELEM_NAME))
                {
                    Logger.Log.Info(string.Format("{0} element is missing.", FILE_NAME_ELEM_NAME));
                    return false;
                }
                fileName = parse[FILE_NAME_ELEM_NAME];
                if (string.IsNullOrWhiteSpace(fileName))
                {
                    Logger.Log.Info(string.Format("{0} element is empty.", FILE_NAME_ELEM_NAME));
                    return false;
                }

                if (!parse.ContainsKey(HASH_ELEM_NAME))
                {
                    Logger.Log.Info(string.Format("{0} element is missing.", HASH_ELEM_NAME));
                    return false;
                }
                hash = parse[HASH_ELEM_NAME];
                if (string.IsNullOrWhiteSpace(hash))
                {
                    Logger.Log.Info(string.Format("{0} element is empty.", HASH_ELEM_NAME));
                    return false;
                }

                // link is not necessary.
                if (parse.ContainsKey(LINK_ELEM_NAME))
                {
                    link = parse[LINK_ELEM_NAME];
                }

                // splash period is not necessary, default value is used if missing.
                if (parse.ContainsKey(SPLASH_PERIOD_ELEM_NAME))
                {
                    // A non-numeric value leaves splashPeriod at 0, which the constructor treats
                    // as no splash. A missing element defaults to 10000 ms.
                    int.TryParse(parse[SPLASH_PERIOD_ELEM_NAME], out splashPeriod);
                }
                else
                {
                    splashPeriod = 10000;
                }
                // Values from 1 to 1099 are raised to 1100, so 800 becomes 1100. Zero and negative
                // values are kept, so they still disable the splash.
                if (0 < splashPeriod && splashPeriod < 1100)
                {
                    splashPeriod = 1100;
                }

                Logger.Log.Info(string.Format("[{0}]:{1} ", FILE_NAME_ELEM_NAME, fileName));
                Logger.Log.Info(string.Format("[{0}]:{1}", HASH_ELEM_NAME, hash));
                Logger.Log.Info(string.Format("[{0}]:{1}", LINK_ELEM_NAME, link));
                Logger.Log.Info(string.Format("[{0}]:{1}", SPLASH_PERIOD_ELEM_NAME, splashPeriod));

                return true;
            }
        }

        // 画像クリック時
        private void Image_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            try
            {
                // An empty link, or an image that failed to load, makes clicks do nothing.
                if (string.IsNullOrWhiteSpace(LinkUrl))
                {
                    Logger.Log.Info("LinkUrl is empty.");
                    return;
                }
                // The link is handed to Process.Start as given, and any failure is logged.
                System.Diagnostics.Process.Start(LinkUrl);
                return;
            }
            catch(Exception e2)
            {
                Logger.Log.Error(e2.Message);
            }
        }

        // for key hook
        IntPtr Hook(IntPtr hwnd, int msg, IntPtr wParam, IntPtr lParam, ref bool handled)
        {
            // prevent closing by Alt+F4
            if (msg == WM_SYSKEYDOWN && wParam.ToInt32() == VK_F4)
            {
                // Marking the message handled keeps WPF from acting on Alt+F4, while all other
                // messages pass through.
                handled = true;
            }
            return IntPtr.Zero;
        }
    }
}
