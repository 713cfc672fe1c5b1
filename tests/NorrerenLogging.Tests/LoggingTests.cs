using System;
using System.IO;
using Norreren.Logging;
using Xunit;

namespace Norreren.Logging.Tests
{
    public class LoggingTests : IDisposable
    {
        readonly string dir = Path.Combine(Path.GetTempPath(), "logtests-" + Guid.NewGuid().ToString("N"));

        public LoggingTests() { Directory.CreateDirectory(dir); }

        public void Dispose()
        {
            log4net.LogManager.GetRepository().Shutdown();
            log4net.LogManager.GetRepository().ResetConfiguration();
            try { Directory.Delete(dir, true); } catch (IOException) { }
        }

        string WriteConfig()
        {
            string config = Path.Combine(dir, "log.config");
            File.WriteAllText(config,
                "<log4net><appender name=\"File\" type=\"log4net.Appender.RollingFileAppender\">" +
                "<file value=\"" + Path.Combine(dir, "first.log") + "\" /><appendToFile value=\"true\" />" +
                "<lockingModel type=\"log4net.Appender.FileAppender+MinimalLock\" />" +
                "<layout type=\"log4net.Layout.PatternLayout\"><conversionPattern value=\"%level %message%newline\" /></layout>" +
                "</appender><logger name=\"SalesCloser\"><appender-ref ref=\"File\" /></logger></log4net>");
            return config;
        }

        Logger ConfiguredLogger(string file, bool extensive)
        {
            LogManager.GetInstance().ConfigureLogging(WriteConfig());
            LogManager.CreateLoggers(new[] { new LoggerConfig("SalesCloser",
                new ILogAppender[] { new RollingFileAppender("File", file, 2) }, extensive) });
            return LogManager.GetLogger("SalesCloser");
        }

        [Fact]
        public void ConfiguredLoggerWritesToTheRepointedFile()
        {
            string file = Path.Combine(dir, "second.log");
            Logger logger = ConfiguredLogger(file, false);
            logger.Info("hello log");
            logger.Error("failed", new InvalidOperationException("outer", new ArgumentException("inner")));
            log4net.LogManager.GetRepository().Shutdown();
            string text = File.ReadAllText(file);
            Assert.Contains("INFO", text);
            Assert.Contains("hello log", text);
            Assert.Contains("outer -> inner", text);
            Assert.Equal(Path.Combine(dir, "log.config"), LogManager.GetInstance().ConfigurationFilePath);
        }

        [Fact]
        public void LevelAboveTheMessageDropsItUntilExtensiveLogsAreOn()
        {
            string file = Path.Combine(dir, "level.log");
            Logger logger = ConfiguredLogger(file, false);
            logger.Debug("hidden debug");
            logger.setLoggerLevel(LogLevel.ERROR);
            logger.Warn("hidden warn");
            LogManager.EnableExtensiveLogs(true);
            logger.Debug("shown debug");
            log4net.LogManager.GetRepository().Shutdown();
            string text = File.ReadAllText(file);
            Assert.DoesNotContain("hidden", text);
            Assert.Contains("shown debug", text);
        }

        [Fact]
        public void MissingConfigurationFileRaises()
        {
            Assert.Throws<LoggerConfigurationNotFoundException>(() =>
                LogManager.GetInstance().ConfigureLogging(Path.Combine(dir, "none.config")));
        }

        [Fact]
        public void NameNeverCreatedGivesALoggerThatWritesNothing()
        {
            string file = Path.Combine(dir, "named.log");
            ConfiguredLogger(file, false);
            Logger other = LogManager.GetLogger("NeverCreated");
            Assert.NotSame(other, LogManager.GetLogger("NeverCreated"));
            other.Info("nothing");
            log4net.LogManager.GetRepository().Shutdown();
            Assert.False(File.Exists(file) && File.ReadAllText(file).Contains("nothing"));
        }

        [Fact]
        public void TraceMessageNamesTheExceptionAndTheMessage()
        {
            string trace = LogManager.MakeTraceMessage("while saving", new IOException("disk full"));
            Assert.Contains("while saving", trace);
            Assert.Contains("disk full", trace);
        }
    }
}
