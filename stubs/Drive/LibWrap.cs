// Stand-in for the host's native library wrapper: tells whether the host talks to the drive over
// a serial-interface (SI) connection, read from the loaded drive's "connection: SI" header line.
using System.Linq;

public static class LibWrap
{
    public static int IsSIConnection(out bool bIsSI)
    {
        bIsSI = DriveStub.Drive.All.Any(d => d["connection"] == "SI");
        return 0;
    }
}
