using System;

// Prints the figures of the drive root named on the command line, e.g. "/" under Mono.
class Program
{
    static void Main(string[] args)
    {
        var drive = new DriveInfo.DriveInfo(args[0]);
        Console.WriteLine("Drive name:       {0}", drive.GetDriveName);
        Console.WriteLine("Volume name:      {0}", drive.GetVolumeName);
        Console.WriteLine("File system name: {0}", drive.GetFileSystemName);
        Console.WriteLine("Serial number:    {0}", drive.GetSerialNumber);
        Console.WriteLine("Free bytes:       {0}", drive.GetFreeBytes);
        Console.WriteLine("Total bytes:      {0}", drive.GetTotalBytes);
    }
}
