<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The wizard's pages, driven as a user drives them, each test in a folder of its own that stands
' in for the working folder and the desktop.
Public Class WizardTests
    Implements IDisposable

    ''' <summary>
    ''' Each test appends its program group to this prefix, the same way the install page names its
    ''' uninstall entry, so that Dispose can find and delete it.
    ''' </summary>
    Private Const UNINSTALL_KEY As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\"

    ''' <summary>
    ''' xUnit makes a new instance of the class for each test, so every test gets its own GUID-named
    ''' folder under the temp folder.
    ''' </summary>
    Private ReadOnly sandbox As String = Path.Combine(Path.GetTempPath(), "wizard-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly desktop As String = Path.Combine(sandbox, "Desktop")
    Private ReadOnly savedDirectory As String = Environment.CurrentDirectory
    ''' <summary>
    ''' This may be Nothing when the variable was unset, and handing Nothing back to
    ''' SetEnvironmentVariable in Dispose removes the variable again.
    ''' </summary>
    Private ReadOnly savedDesktop As String = Environment.GetEnvironmentVariable("XDG_DESKTOP_DIR")
    ''' <summary>
    ''' Groups are recorded before they are installed, so their registry entries are removed even
    ''' when a test fails partway.
    ''' </summary>
    Private ReadOnly groups As New List(Of String)

    Public Sub New()
        Directory.CreateDirectory(desktop)
        ' Relative paths that the install page makes land inside the sandbox from here on.
        Environment.CurrentDirectory = sandbox
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", desktop)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = savedDirectory
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", savedDesktop)
        For Each group In groups
            ' With False, a missing key is not an error, so a test that failed before installing
            ' still cleans up.
            Registry.LocalMachine.DeleteSubKeyTree(UNINSTALL_KEY & group, False)
        Next
        ' The recursive delete also removes everything the install extracted into the sandbox.
        Directory.Delete(sandbox, True)
    End Sub

    ''' <summary>
    ''' The culture name must equal ja-JP exactly: the neutral culture "ja" gets the English row,
    ''' like any other culture.
    ''' </summary>
    <Theory>
    <InlineData("ja-JP", "次へ", "プライバシーポリシー", "GalvoTix MetaTrader 4 セットアップ")>
    <InlineData("en-US", "Next", "Privacy policy", "GalvoTix MetaTrader 4 Setup")>
    <InlineData("ja", "Next", "Privacy policy", "GalvoTix MetaTrader 4 Setup")>
    Public Sub WelcomePageShowsTheTextTableInTheCulturesLanguageAndTheLogo(culture As String, nextText As String, linkText As String, title As String)
        RunUi(Sub()
                  ' SetupResource reads the current thread's culture, so it is set on the UI
                  ' thread before the page is built.
                  Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(culture)
                  Dim welcome = ShowWelcomePage()
                  Assert.Equal(title, welcome.Text)
                  Assert.Equal(nextText, Find(Of Button)(welcome, "btnNext").Text)
                  Assert.Equal(linkText, Find(Of LinkLabel)(welcome, "LinkLabel1").Text)
                  ' Only checks that some loaded caption replaced Message1, without pinning its
                  ' wording.
                  Assert.NotEqual("Message1", Find(Of Label)(welcome, "lblMessage1").Text)
                  Assert.NotEmpty(Find(Of TextBox)(welcome, "txtLicense").Text)
                  ' The size of the image tells the bundled logo apart from no image or another
                  ' one.
                  Assert.Equal(New Size(292, 57), Find(Of PictureBox)(welcome, "PictureBox1").Image.Size)

                  Find(Of Button)(welcome, "btnCancel").PerformClick()
                  Assert.True(welcome.IsDisposed)
              End Sub)
    End Sub

    <Fact>
    Public Sub PolicyLinkIsOpenedThroughTheShell()
        RunUi(Sub()
                  Dim link = Find(Of LinkLabel)(ShowWelcomePage(), "LinkLabel1")
                  ' LinkLabel has no PerformClick, so its protected OnLinkClicked is called by
                  ' reflection to raise LinkClicked as a click would. Invoke wraps what the
                  ' handler throws, which is why the test reads InnerException.
                  Dim onLinkClicked = GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                  Dim failure = Record.Exception(Sub() onLinkClicked.Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))}))
                  ' Where no shell opens addresses (Mono), Process.Start throws, once the click
                  ' has reached it.
                  If failure IsNot Nothing Then Assert.Contains("Process.Start", failure.InnerException.StackTrace)
                  ' Checked whether or not opening the address failed.
                  Assert.True(link.LinkVisited)
              End Sub)
    End Sub

    <Fact>
    Public Sub SettingsPageHandsTheTrimmedFolderAndGroupToTheInstallPage()
        Dim folder = Path.Combine(sandbox, "chosen")
        Dim group = NewGroup()
        RunUi(Sub()
                  Dim welcome = ShowWelcomePage()
                  Dim bounds = welcome.Bounds
                  Find(Of Button)(welcome, "btnConfig").PerformClick()
                  Dim config = OpenPage(Of Galvotix.FormConfig)()
                  ' The settings page must open exactly where the welcome page stood.
                  Assert.Equal(bounds, config.Bounds)
                  Assert.Equal(Galvotix.DEFAULT_INSTALL_FOLDER, Find(Of TextBox)(config, "txtInstallDir").Text)

                  ' The padding is there so that the registry values compared after the run show
                  ' the settings page trimmed both entries.
                  Find(Of TextBox)(config, "txtInstallDir").Text = "  " & folder & "  "
                  Find(Of TextBox)(config, "txtProgramGroup").Text = "  " & group & "  "
                  Find(Of Button)(config, "btnNext").PerformClick()
                  Assert.True(config.IsDisposed)
                  ' Next opens the install page itself. The test only finds it and waits for the
                  ' install to end.
                  WaitForFinish(OpenPage(Of Galvotix.FormProcess)())
              End Sub)

        ' This runs after RunUi has disposed the pages, so it reads what the finished install left
        ' behind.
        Using key = Registry.LocalMachine.OpenSubKey(UNINSTALL_KEY & group)
            Assert.Equal(folder, key.GetValue("InstallLocation"))
            Assert.Equal(group, key.GetValue("ProgramGroup"))
        End Using
        Assert.True(File.Exists(Path.Combine(folder, "booster.exe")))
    End Sub

    <Fact>
    Public Sub InstallPageInstallsBlankEntriesIntoTheDefaultsAndFinishStartsBooster()
        ' Under Mono the default Windows folder and the empty Start menu folder are taken as names
        ' in the working folder.
        Dim folder = Galvotix.DEFAULT_INSTALL_FOLDER
        Dim group = Galvotix.DEFAULT_PROGRAM_GROUP
        ' The default group's uninstall entry is shared by every run, so this test registers it
        ' for deletion as well.
        groups.Add(group)
        Dim boosterPath = Path.Combine(folder, "booster.exe")
        RunUi(Sub()
                  Find(Of Button)(ShowWelcomePage(), "btnConfig").PerformClick()
                  Dim config = OpenPage(Of Galvotix.FormConfig)()
                  ' A whitespace folder and an empty group both reach the IsNullOrWhiteSpace
                  ' fallbacks in FormProcess_Load.
                  Find(Of TextBox)(config, "txtInstallDir").Text = " "
                  Find(Of TextBox)(config, "txtProgramGroup").Text = ""
                  Find(Of Button)(config, "btnNext").PerformClick()
                  Dim install = OpenPage(Of Galvotix.FormProcess)()
                  WaitForFinish(install)
                  ' 100 is reported only after the shortcut and registry steps.
                  Assert.Equal(100, Find(Of ProgressBar)(install, "ProgressBar1").Value)

                  For Each name In {"booster.exe", "booster.exe.config", "log4net.dll", "terminal.exe", "uninstallEx.exe"}
                      ' When folder is rooted, as the Windows default is, Path.Combine drops
                      ' sandbox. The same line therefore checks both the real path and the one
                      ' under the working folder.
                      Assert.True(File.Exists(Path.Combine(sandbox, folder, name)), name)
                  Next
                  For Each shortcut In {Path.Combine(sandbox, group, group & ".lnk"), Path.Combine(desktop, group & ".lnk")}
                      ' The shell object here saves a shortcut as lines of Key=value text, so the
                      ' target is checked as one of those lines.
                      Assert.Contains("TargetPath=" & boosterPath, File.ReadAllLines(shortcut))
                  Next
                  Using key = Registry.LocalMachine.OpenSubKey(UNINSTALL_KEY & group)
                      Assert.Equal(group, key.GetValue("DisplayName"))
                      Assert.Equal(folder, key.GetValue("InstallLocation"))
                      Assert.Equal(Path.Combine(folder, "uninstallEx.exe"), key.GetValue("UninstallString"))
                      ' This is the installer assembly's own version, which the install page
                      ' writes as DisplayVersion.
                      Assert.Equal("1.0.1.0", key.GetValue("DisplayVersion"))
                      Assert.Equal("GalvoTix Holding Company Limited", key.GetValue("Publisher"))
                  End Using

                  Find(Of Button)(install, "btnFinish").PerformClick()
                  ' Finish closes the page even if starting booster.exe fails.
                  Assert.True(install.IsDisposed)
              End Sub)
    End Sub

    Private Function NewGroup() As String
        ' A GUID keeps the group and its registry key apart from other runs and from real entries.
        Dim group = "Test " & Guid.NewGuid().ToString("N")
        groups.Add(group)
        Return group
    End Function

    Private Shared Function ShowWelcomePage() As Galvotix.Form1
        Dim welcome As New Galvotix.Form1
        welcome.Show()
        Return welcome
    End Function

    Private Shared Function OpenPage(Of T As Form)() As T
        ' Single fails if the earlier page did not open the next one, or if two live pages of that
        ' type exist.
        Return Application.OpenForms.OfType(Of T)().Single(Function(f) Not f.IsDisposed)
    End Function

    Private Shared Function Find(Of T As Control)(form As Form, name As String) As T
        ' Searches nested controls too. Single fails on a missing or repeated name.
        Return CType(form.Controls.Find(name, True).Single(), T)
    End Function

    Private Shared Sub WaitForFinish(install As Galvotix.FormProcess)
        Dim finish = Find(Of Button)(install, "btnFinish")
        Dim deadline = DateTime.Now.AddSeconds(60)
        Do Until finish.Enabled OrElse DateTime.Now > deadline
            ' The install page's progress and completion are posted to this thread, so without
            ' pumping messages Finish would never become enabled before the deadline.
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Assert.True(finish.Enabled)
    End Sub

    ' Mono's WinForms posts the background work's progress to the first thread that made a
    ' synchronization context, so every page runs on this one thread.
    Private Shared ReadOnly work As New Concurrent.BlockingCollection(Of Action)

    ''' <summary>
    ''' A static constructor starts one STA thread for the whole class. STA is what WinForms needs,
    ''' and as a background thread it does not keep the test process alive.
    ''' </summary>
    Shared Sub New()
        Dim ui As New Threading.Thread(Sub()
                                           Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
                                           ' This blocks until RunUi adds work and runs the items
                                           ' one at a time, in the order they were added.
                                           For Each item In work.GetConsumingEnumerable()
                                               item()
                                           Next
                                       End Sub) With {.IsBackground = True}
        ui.SetApartmentState(Threading.ApartmentState.STA)
        ui.Start()
    End Sub

    ''' <summary>
    ''' Runs a test on the UI thread and blocks the calling thread until it ends.
    ''' </summary>
    Private Shared Sub RunUi(test As Action)
        Dim failure As Exception = Nothing
        Using done As New Threading.ManualResetEventSlim()
            work.Add(Sub()
                         Try
                             test()
                         Catch ex As Exception
                             failure = ex
                         Finally
                             ' The copy is needed because disposing a page removes it from
                             ' OpenForms. Closing every page lets the next test's OpenPage find
                             ' only its own.
                             For Each page In Application.OpenForms.Cast(Of Form)().ToList()
                                 page.Dispose()
                             Next
                             done.Set()
                         End Try
                     End Sub)
            done.Wait()
        End Using
        ' Rethrowing through ExceptionDispatchInfo keeps the failure's original stack trace on the
        ' test's own thread.
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub
End Class
