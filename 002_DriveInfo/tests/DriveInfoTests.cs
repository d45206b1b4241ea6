/*
 * Checks the program's own DriveInfo, not System.IO's, against System.IO.DriveInfo and the kernel
 * mount table for "/". It also checks that a name missing from the logical drives throws
 * ArgumentException.
 */
using System;
using System.Linq;
using Xunit;

namespace DriveInfo.Tests
{
    public class DriveInfoTests
    {
        [Fact]
        public void RootFiguresAgreeWithTheFileSystem()
        {
            var system = new System.IO.DriveInfo("/");
            // Each mounts line is "device mountpoint fstype ..." split on spaces; Last takes the
            // mount now covering "/", since later entries sit over earlier ones.
            var mount = System.IO.File.ReadAllLines("/proc/self/mounts").Select(l => l.Split(' ')).Last(f => f[1] == "/");
            var drive = new DriveInfo("/");

            Assert.Equal("/", drive.GetDriveName);
            Assert.Equal(mount[0], drive.GetVolumeName);
            Assert.Equal(mount[2], drive.GetFileSystemName);
            Assert.Equal(system.TotalSize, (long)drive.GetTotalBytes);
            // Other processes write meanwhile, so free space may move a little.
            Assert.InRange((long)drive.GetFreeBytes, system.AvailableFreeSpace - (64L << 20), system.AvailableFreeSpace + (64L << 20));
        }

        [Fact]
        public void NameThatIsNoLogicalDriveIsRefused()
        {
            Assert.DoesNotContain("/no/such/drive", Environment.GetLogicalDrives());
            var error = Assert.Throws<ArgumentException>(() => new DriveInfo("/no/such/drive"));
            Assert.Equal("Invalid drive name specified.", error.Message);
        }
    }
}
