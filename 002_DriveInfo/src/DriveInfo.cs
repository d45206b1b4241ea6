using System;
using System.Text;
using System.Runtime.InteropServices;
using System.IO;

namespace DriveInfo
{    
	public class DriveInfo
	{
        private string m_strDrive;
        private string m_strVolumeNameBuffer;
        private int m_iSerialNumber;
        private int m_iMaxFileNameLength;
        private int m_iFileSystemFlags;
        private string m_strFileSystemName;
        private long m_lFreeBytes;
        private long m_lTotalBytes;

        //
        // retrieves information about the amount of space that is available on a disk volume:
        // the total amount of space, the total amount of free space, and the total amount of
        // free space available to the user associated with the calling thread.
        //
        // The lpRootPathName parameter is a pointer to a null-terminated string that
        // specifies the root directory of the file system.  A trailing backslash is
        // required.  If this parameter is NULL (vbNullString), the function uses
        // the root directory of the current file.
        //
        // Returns,
        // Function returns nonzero if successful else 0.
        //
        [DllImport("kernel32", EntryPoint="GetDiskFreeSpaceA", SetLastError=true, CharSet=CharSet.Ansi, ExactSpelling=true)]
        static extern int GetDiskFreeSpace([MarshalAs(UnmanagedType.VBByRefStr)]
        ref string lpRootPathName, ref int lpSectorsPerCluster, ref int lpBytesPerSector, ref int lpNumberOfFreeClusters, ref int lpTotalNumberOfClusters);
        
        //
        // retrieves information about the file system and volume associated with the specified
        // root directory.
        //
        // The lpRootPathName parameter is a pointer to a null-terminated string that
        // specifies the root directory of the file system.  A trailing backslash is
        // required.  If this parameter is NULL (vbNullString), the function uses
        // the root directory of the current file.
        //
        // Returns,
        // Function returns nonzero if successful else 0.
        //
        [DllImport("kernel32", EntryPoint="GetVolumeInformationA", SetLastError=true, CharSet=CharSet.Ansi, ExactSpelling=true)]
        static extern int GetVolumeInformation([MarshalAs(UnmanagedType.VBByRefStr)]
        ref string lpRootPathName, StringBuilder pVolumeNameBuffer, int nVolumeNameSize, ref int lpVolumeSerialNumber, ref int lpMaximumComponentLength, ref int lpFileSystemFlags, StringBuilder lpFileSystemNameBuffer, int nFileSystemNameSize);

		public DriveInfo (string strDrive)
		{
            StringBuilder strVolumeName;
            StringBuilder strFileSystemName;


            // Unknown drives are rejected up front, so a failing system call below means a present
            // drive could not be read, such as an empty removable drive.
            if (IsValidDriveLetter(strDrive))
            {
                m_strDrive = strDrive;
                strVolumeName = new StringBuilder(256);
                strFileSystemName = new StringBuilder(256);
                // Both buffers pass their Capacity as the size, so the API writes at most 256
                // characters into each.
                if ((GetVolumeInformation(ref strDrive, strVolumeName, strVolumeName.Capacity, ref m_iSerialNumber, ref m_iMaxFileNameLength, ref m_iFileSystemFlags, strFileSystemName, strFileSystemName.Capacity) > 0))
                {
                    m_strVolumeNameBuffer = strVolumeName.ToString();
                    m_strFileSystemName = strFileSystemName.ToString();

                    int lpSectorsPerCluster = 0;
                    int lpBytesPerSector = 0;
                    int lpNumberOfFreeClusters = 0;
                    int lpTotalNumberOfClusters = 0;
                    // Only reached after the volume call succeeds, so a failure here leaves the
                    // label and file system name set but still throws.
                    if ((GetDiskFreeSpace(ref strDrive, ref lpSectorsPerCluster, ref lpBytesPerSector, ref lpNumberOfFreeClusters, ref lpTotalNumberOfClusters) > 0))
                    {
                        // Cast to long before multiplying so the product is formed in 64 bits;
                        // checked throws OverflowException rather than wrapping. Example:
                        // 1,000,000 clusters * 8 sectors * 512 bytes = 4,096,000,000, which is
                        // past int range.
                        m_lFreeBytes = checked((long)lpNumberOfFreeClusters * lpSectorsPerCluster * lpBytesPerSector);
                        // Total space uses the same cluster, sector and byte-size figures as free
                        // space, so the two values share one unit.
                        m_lTotalBytes = checked((long)lpTotalNumberOfClusters * lpSectorsPerCluster * lpBytesPerSector);
                    }
                    else
                    {
                        // The message here and in the other two throws does not carry the system
                        // error code, even though SetLastError is set on the imports.
                        throw new Exception("Unable to read drive data");
                    }

                }
                else
                {
                    throw new Exception("Error during GetVolumeInformation method call");
                }
            }
			
			else
			{
				throw new ArgumentException("Invalid drive name specified.");
			}
		}
		
		private bool IsValidDriveLetter (string strDrive)
		{
            string[] strLogicalDrives = Directory.GetLogicalDrives();
            foreach (string drive in strLogicalDrives)
            {
            // Matching is exact and case-sensitive against the system list, so the trailing
            // backslash the API needs is required here too: "C:\" passes while "C:" or "c:\" is
            // rejected.
            if (drive.Equals(strDrive)) return true;
        }
			return false;
		}
		
		public object GetVolumeName
		{
			get {return m_strVolumeNameBuffer;}
		}
		public object GetDriveName
		{
			get {return m_strDrive;}
		}
		public object GetFileSystemName
		{
			get {return m_strFileSystemName;}
		}
		/// <summary>
		/// Serial, free and total figures are returned boxed in object, so callers must unbox to
		/// int or long.
		/// </summary>
		public object GetSerialNumber
		{
			get {return m_iSerialNumber;}
		}
		public object GetFreeBytes
		{
			get {return m_lFreeBytes;}
		}
		public object GetTotalBytes
		{
			get {return m_lTotalBytes;}
		}
		
	}
}
