namespace RemoteEventSender.Tests
{
    using System;
    using System.IO;
    using Xunit;

    public class RemoteSenderTests : IDisposable
    {
        private readonly string log = Path.GetTempFileName();

        public RemoteSenderTests()
        {
            Environment.SetEnvironmentVariable("USER32_LOG", log);
        }

        public void Dispose()
        {
            Environment.SetEnvironmentVariable("USER32_LOG", null);
            File.Delete(log);
        }

        [Fact]
        public void ChordPressesModifiersFirstAndReleasesThemAfterTheKey()
        {
            RemoteSender.Rewind();

            Assert.Equal(new[] { "key down 0x11", "key down 0x10", "key down 0x42", "key up 0x42", "key up 0x11", "key up 0x10" },
                File.ReadAllLines(log));
        }

        [Fact]
        public void SetChannelSendsOneNumpadDigitAndNothingOutsideZeroToNine()
        {
            RemoteSender.SetChannel(7);
            RemoteSender.SetChannel(12);

            Assert.Equal(new[] { "key down 0x67", "key up 0x67" }, File.ReadAllLines(log));
        }

        [Fact]
        public void LaunchesFindNothingInstalledAndDoNothing()
        {
            RemoteSender.StartTotalMedia();
            RemoteSender.Power();

            Assert.Empty(File.ReadAllLines(log));
        }
    }
}
