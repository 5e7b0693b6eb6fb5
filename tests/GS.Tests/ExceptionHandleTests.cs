/*
 * Checks that DumpError writes into the given folder a log file named EL_ plus today's date,
 * holding the message and every exception of the inner chain numbered from 1, outermost first.
 */
using System;
using System.IO;
using Xunit;

namespace GS.Tests
{
    public class ExceptionHandleTests
    {
        [Fact]
        public void DumpError_appends_the_report_and_its_causes_to_the_daily_log()
        {
            // The folder ends with a separator because the log path below is built by plain
            // concatenation.
            string dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N")) + Path.DirectorySeparatorChar;
            Directory.CreateDirectory(dir);

            ExceptionHandle.BaseException.DumpError(dir, "Salvataggio fallito", new Exception("esterna", new Exception("interna")));

            string log = File.ReadAllText(dir + "EL_" + DateTime.Now.ToString("yyyyMMdd") + ".log");
            Assert.Contains("Salvataggio fallito", log);
            Assert.Contains("1) esterna", log);
            Assert.Contains("2) interna", log);
        }
    }
}
