/*
 * Checks that ShowSettings survives an XML write and read, and that an unreadable or missing file
 * reads back as null. Also checks that Logger writes a line into CommonFunc.LogFolderPath, using
 * booster.exe.config. The logging runs in a separate AppDomain that loads that file as its
 * configuration.
 */
using System;
using System.IO;
using booster;
using Xunit;

public class SettingsAndLogTests
{
    [Fact]
    public void ShowSettingsAreWrittenAndReadBack()
    {
        string path = Path.GetTempFileName();
        try
        {
            var when = new DateTime(2026, 12, 1, 9, 0, 0);
            // SerializeXml reports success as a bool; DeserializeXml is called on a fresh instance
            // and returns the object it read.
            Assert.True(new ShowSettings { ShowType = 2, RemoteVer = "1.0.2.0", LastCheckDateTime = when }.SerializeXml(path));
            ShowSettings read = new ShowSettings().DeserializeXml(path);
            Assert.Equal(2, read.ShowType);
            Assert.Equal("1.0.2.0", read.RemoteVer);
            Assert.Equal(when, read.LastCheckDateTime);
        }
        finally { File.Delete(path); }
    }

    [Fact]
    public void AMissingOrBrokenSettingsFileReadsAsNull()
    {
        string path = Path.GetTempFileName();
        try
        {
            // The XML is cut off inside an element, so parsing must fail.
            File.WriteAllText(path, "<ShowSettings><ShowType>");
            string error = null;
            Assert.Null(new ShowSettings().DeserializeXml(path, m => error = m));
            Assert.NotNull(error);
            // No callback is passed here; the missing file must still give null and not throw.
            Assert.Null(new ShowSettings().DeserializeXml(path + ".missing"));
        }
        finally { File.Delete(path); }
    }

    // booster.exe.config configures the log; it is read as the configuration of a domain of its
    // own, as it is in booster's process.
    [Fact]
    public void LoggerWritesToTheLogFolderThroughBoostersConfiguration()
    {
        // A uniquely named folder keeps runs from sharing a log file; the old XDG_CONFIG_HOME
        // value is kept and restored in the finally block.
        string appData = Path.Combine(Path.GetTempPath(), "appdata-" + Guid.NewGuid().ToString("N"));
        string saved = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME");
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", appData);
        AppDomain domain = AppDomain.CreateDomain("booster", null, new AppDomainSetup
        {
            ApplicationBase = AppDomain.CurrentDomain.BaseDirectory,
            ConfigurationFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "booster.exe.config"),
        });
        try
        {
            domain.DoCallBack(LogLine);
            AppDomain.Unload(domain);
            // The domain is unloaded before the file is read here in the test's own domain.
            string log = File.ReadAllText(CommonFunc.LogFolderPath + "booster.log");
            Assert.Contains("INFO  splash will be closed.", log);
        }
        finally
        {
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", saved);
            Directory.Delete(appData, true);
        }
    }

    /// <summary>
    /// DoCallBack runs this in the other domain; a static method that captures nothing can be
    /// passed across.
    /// </summary>
    static void LogLine()
    {
        Logger.Log.Info("splash will be closed.");
    }
}
