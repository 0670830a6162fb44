using System;
using System.IO;
using CloudAdminCommon.Helper;
using Xunit;

namespace CloudAdminCommon.Tests
{
    public class CmdLineArgumentsTests
    {
        [Fact]
        public void JobSwitchesAreRead()
        {
            Guid id = Guid.NewGuid();
            CmdLineArguments args = new CmdLineArguments();

            Assert.True(args.ReadArguments(new[] { "/SyncAction:CSV", "/SyncId:" + id, "/SyncOutputFile:sync.log",
                "/ExportAction:ConnectionsCsv", "/ExportId:" + id.ToString("B"), "/ExportStartDate:2015-01-01", "/ExportOutputFile:export.csv",
                "/ImportAction:ConnectionsCsv", "/ImportId:" + id, @"/ImportSourceFile:C:\data\in.csv", "/ImportOutputFile:import.log",
                "-novideorecording", "/LoginIntegrated:false" }));

            Assert.Equal("CSV", args.SyncAction);
            Assert.Equal(id, args.SyncId);
            Assert.Equal("sync.log", args.SyncOutputFile);
            Assert.Equal(id, args.ExportId);
            Assert.Equal(new DateTime(2015, 1, 1), args.ExportStartDate);
            // a date not given leaves the range open
            Assert.Equal(DateTime.MaxValue, args.ExportEndDate);
            Assert.Equal("export.csv", args.ExportOutputFile);
            Assert.Equal("ConnectionsCsv", args.ImportAction);
            Assert.Equal(id, args.ImportId);
            // only the first colon splits switch and value
            Assert.Equal(@"C:\data\in.csv", args.ImportSourceFile);
            Assert.Equal("import.log", args.ImportOutputFile);
            // a flag without a value is set, one with a value takes it
            Assert.True(args.NoVideoRecording);
            Assert.False(args.LoginIntegrated);
        }

        [Fact]
        public void UnknownSwitchEndsTheProgramWithTheUsage()
        {
            string output = Path.GetTempFileName();
            try
            {
                CmdLineArguments args = new CmdLineArguments();

                // the output file named after the bad switch still receives the usage
                Assert.False(args.ReadArguments(new[] { "/OnlyOneInstance", "/Bogus:1", "/SyncOutputFile:" + output }));

                string text = File.ReadAllText(output);
                Assert.Contains("/Bogus:1", text);
                Assert.Contains(CmdLineArguments.Usage, text);
            }
            finally
            {
                File.Delete(output);
            }
        }

        [Fact]
        public void IdThatIsNoGuidIsRejected()
        {
            string output = Path.GetTempFileName();
            try
            {
                Assert.False(new CmdLineArguments().ReadArguments(new[] { "/ExportOutputFile:" + output, "/ExportId:12" }));
                Assert.Contains("/ExportId:12", File.ReadAllText(output));
            }
            finally
            {
                File.Delete(output);
            }
        }
    }
}
