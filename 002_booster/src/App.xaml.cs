/*
 * Runs startup as one instance per install folder, then an optional update notice and then a
 * splash window that starts terminal.exe. A named mutex guards the instance. Every branch ends
 * with an explicit Shutdown, and the exit handler releases the mutex.
 */
using System;
using System.Threading;
using System.Windows;

namespace booster
{
    // アプリケーションクラス
    public partial class App : Application
    {
        // 多重起動防止用MUTEX
        private Mutex CheckMutex { get; set; } = null;

        [STAThread]
        public static void Main()
        {
            App app = new App();
            app.InitializeComponent();
            app.Run();
        }

        // アプリケーションスタート時
        private void Application_Startup(object sender, StartupEventArgs e)
        {
            // Without explicit shutdown, closing the update notice, which is the only window at
            // that point, would end the program before the splash runs.
            ShutdownMode = System.Windows.ShutdownMode.OnExplicitShutdown;

            // 多重起動防止チェック
            try
            {
                // インストール先ディレクトリ文字列のハッシュ値を追加
                CheckMutex = new Mutex(false, "{9C8B9EF0-342A-4CD8-8A18-0DCCE6293A1E}" + CommonFunc.CreateHash(CommonFunc.InstancePath, m => { Logger.Log.Error(m); }));
            }
            catch (ApplicationException)
            {
                // 名前付きMutexの数がOSで上限に達している時
            }
            // A zero wait returns at once, and false means another process holds the mutex. If
            // creating the mutex failed, this check is skipped.
            if (CheckMutex != null && !CheckMutex.WaitOne(TimeSpan.Zero, false))
            {
                // 多重起動時
                CheckMutex.Close();     // ハンドルを閉じる
                CheckMutex = null;      // インスタンスを破棄する
                Shutdown();
                return;
            }

            // 更新通知画面
            UpdateNoticeWindow notice = new UpdateNoticeWindow();
            if (!notice.NoNeedToShowNotice)
            {
                // This is true only when Yes was pressed in the notice, and the program then ends
                // without the splash.
                if(notice.ShowDialog() == true)
                {
                    Shutdown();
                    return;
                }
            }

            SplashWindow window = new SplashWindow();

            // スプラッシュ表示は不要
            if (window.NoNeedToShowSplash)
            {
                Shutdown();
                return;
            }

            // 通常フロー
            window.ShowDialog();
            Shutdown();
        }

        // アプリケーション終了時
        private void Application_Exit(object sender, ExitEventArgs e)
        {
            // 多重起動防止用MUTEXを開放する
            if (CheckMutex != null)
            {
                CheckMutex.ReleaseMutex();
                CheckMutex.Close();
            }
        }

    }
}
