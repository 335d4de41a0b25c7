/*
 * Decides whether to offer a newer installer and, if so, runs the offer as a modal dialog. The
 * constructor reads the server's installer info XML and compares its version with this assembly's
 * version. It then checks the saved ShowSettings before letting App show the window, and any
 * reason not to show sets NoNeedToShowNotice. Yes opens the download page, clears the saved state
 * and returns a true dialog result. No records the remote version to skip, and any other close,
 * including the 30-second timeout, suppresses the notice for a day.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows;
using System.Windows.Threading;
using System.Xml.Linq;

namespace booster
{
    // installer 更新通知
    public partial class UpdateNoticeWindow : Window
    {
        // 新しいバージョンがあるかどうかを公開情報を元に確認
        private readonly string INSTALLER_INFO_XML_URL = GlobalParams.ROOT_URL + "installerInfo.xml";
        // XML 内での要素名
        private readonly string VER_ELEM_NAME = "ver";
        private readonly string DOWNLOAD_URL_ELEM_NAME = "downloadUrl";

        /// <summary>
        /// Holds the XML-serialized ShowSettings written after the last No or other close.
        /// </summary>
        private readonly string SHOW_SETTINGS_FILEPATH = Path.Combine(CommonFunc.SettingFolderPath, "ShowSetting.dat");

        // timeout for automatically closing 
        private DispatcherTimer endTimer;

        // dialog result type
        private bool yesButtonClicked = false;
        /// <summary>
        /// These flags are set before closing, so the Closed handler can tell a button choice from
        /// a cancel.
        /// </summary>
        private bool noButtonClicked = false;

        // if true, there is no need to show notice
        public bool NoNeedToShowNotice { get; set; } = false;

        public UpdateNoticeWindow()
        {
            InitializeComponent();

            // 情報取得し該当無い場合は何もせず終了
            Logger.Log.Info(string.Format("accessing...{0}", INSTALLER_INFO_XML_URL));
            string xml = CommonFunc.GetHttpResponse(
                            INSTALLER_INFO_XML_URL, 
                            "utf-8", 
                            1500, 
                            (m) => { Logger.Log.Error(m); }
                         );
            // An unreachable server or incomplete XML shows nothing.
            if(!ReadParam(xml, out System.Version ver, out string downloadUrl))
            {
                NoNeedToShowNotice = true;
                return;
            }
            // get own ver.
            Version ownVer = Assembly.GetExecutingAssembly().GetName().Version;
            Logger.Log.Info(String.Format("ownVer is {0}.", ownVer.ToString()));
            if (ver <= ownVer)
            {
                NoNeedToShowNotice = true;
                return;
            }

            // analyze show settings
            var current = DateTime.Now;
            // A missing or unreadable file gives null, so no suppression applies.
            ShowSettings showSetting = new ShowSettings().DeserializeXml(SHOW_SETTINGS_FILEPATH, m => { Logger.Log.Info(m); });
            if (showSetting != null)
            {
                switch (showSetting.ShowType)
                {
                    case 1:
                        // After No, the notice stays hidden until the server offers a version
                        // above the one that was skipped.
                        if (ver <= new System.Version(showSetting.RemoteVer))
                        {
                            NoNeedToShowNotice = true;
                            Logger.Log.Info(String.Format("いいえ RemoteVer:{0}", showSetting.RemoteVer));
                            return;
                        }
                        break;

                    case 2:
                        // After a cancel, the notice is hidden for 24 hours: a cancel at 09:00
                        // hides it until 09:00 the next day, inclusive.
                        if(current <= showSetting.LastCheckDateTime.AddDays(1))
                        {
                            NoNeedToShowNotice = true;
                            Logger.Log.Info(String.Format("キャンセル LastCheckDateTime:{0}", showSetting.LastCheckDateTime.ToString()));
                            return;
                        }
                        break;

                    default:
                        break;
                }
            }

            Loaded += (sender, e)=>{
                // The {0} in the message template receives the remote version.
                existTextBlock.Text = String.Format(booster.Properties.Resources.ExistLatestVersionInstallerMessage, ver.ToString()); 

                // start closing this window
                endTimer = new DispatcherTimer();
                // The timeout closes the window without setting either flag, so it is recorded
                // like a cancel.
                endTimer.Interval = new TimeSpan(0, 0, 0, 30);
                endTimer.Tick += (_sender, _e) =>
                {
                    endTimer.Stop();
                    Logger.Log.Info("update notice will be closed.");
                    this.Close();
                };
                endTimer.Start();

                yesButton.Click += (_, __)=>{
                    Logger.Log.Info("yes button clicked.");

                    // open download page
                    try
                    {
                        System.Diagnostics.Process.Start(downloadUrl);
                    }
                    catch (Exception e3)
                    {
                        Logger.Log.Error(e3.Message);
                    }

                    // delete setting file
                    try { File.Delete(SHOW_SETTINGS_FILEPATH); }
                    catch (Exception e4)
                    {
                        Logger.Log.Error(e4.Message);
                    }

                    // dialog done
                    yesButtonClicked = true;
                    // Setting DialogResult closes the window and makes ShowDialog return true,
                    // which tells App to exit without the splash.
                    DialogResult = true;
                };

                noButton.Click += (_, __)=>{
                    Logger.Log.Info("no button clicked.");

                    // exclude this remote ver. until next update
                    var settings = new ShowSettings()
                    {
                        ShowType = 1,
                        RemoteVer = ver.ToString()
                    };
                    settings.SerializeXml(SHOW_SETTINGS_FILEPATH, m => { Logger.Log.Error(m); });

                    noButtonClicked = true;
                    // No DialogResult is set here, so ShowDialog does not return true and App goes
                    // on to the splash.
                    this.Close();
                };

                // when closed by clicking window close button
                Closed += (_,__)=>{
                    if(!yesButtonClicked && !noButtonClicked)
                    {
                        Logger.Log.Info("canceled.");

                        // disable to show modal until next day 
                        var settings = new ShowSettings()
                        {
                            ShowType = 2,
                            LastCheckDateTime = current
                        };
                        // current is the time taken when the constructor ran, not the time of
                        // closing.
                        settings.SerializeXml(SHOW_SETTINGS_FILEPATH, m => { Logger.Log.Error(m); });
                    }
                };
            };
        }

        // 情報XML解析
        private bool ReadParam(string xml, out System.Version ver, out string downloadUrl)
        {
            {
                // The defaults are 0.0 and empty, and they are what every false path returns.
                ver = new System.Version();
                downloadUrl = "";

                if (String.IsNullOrWhiteSpace(xml))
                {
                    Logger.Log.Info("xml is empty.");
                    return false;
                }

                Dictionary<string, string> parse = new Dictionary<string, string>();
                try
                {
                    parse = XDocument.Parse(xml).Descendants("info")
                    .Elements().ToDictionary(i => i.Name.LocalName, i => i.Value);
                }
                catch (System.Exception e)
                {
                    Logger.Log.Error(e.Message);
                    return false;
                }

                if (!parse.ContainsKey(VER_ELEM_NAME))
                {
                    Logger.Log.Info(string.Format("{0} element is missing.", VER_ELEM_NAME));
                    return false;
                }
                // Version.TryParse needs two to four numeric parts, so a value like 1 is rejected.
                if (!System.Version.TryParse(parse[VER_ELEM_NAME], out ver))
                {
                    Logger.Log.Info(string.Format("{0} element is invalid.", VER_ELEM_NAME));
                    return false;
                }

                if (!parse.ContainsKey(DOWNLOAD_URL_ELEM_NAME))
                {
                    Logger.Log.Info(string.Format("{0} element is missing.", DOWNLOAD_URL_ELEM_NAME));
                    return false;
                }
                downloadUrl = parse[DOWNLOAD_URL_ELEM_NAME];
                if (string.IsNullOrWhiteSpace(downloadUrl))
                {
                    Logger.Log.Info(string.Format("{0} element is empty.", DOWNLOAD_URL_ELEM_NAME));
                    return false;
                }

                Logger.Log.Info(string.Format("[{0}]:{1} ", VER_ELEM_NAME, ver.ToString()));
                Logger.Log.Info(string.Format("[{0}]:{1}", DOWNLOAD_URL_ELEM_NAME, downloadUrl));

                return true;
            }
        }
    }
}
