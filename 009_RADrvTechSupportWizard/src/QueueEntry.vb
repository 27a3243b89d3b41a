''' <summary>
''' One entry of a DPI fault, event or alarm queue as the device sends it: the code (16 bits), the source port (a byte,
''' then a spare byte), the source instance (16 bits), a 16-character text, the time (UTC seconds since 1970 and
''' nanoseconds, 32 bits each) and the fault data values (32 bits each) to the end.
''' </summary>
Public Class QueueEntry
    Public Code As Integer
    Public SourcePort As Integer
    Public SourceInstance As Integer
    Public Text As String
    Public Data As New ArrayList
    Private mySeconds, myNanoseconds As UInteger

    Public Sub New(ByVal bytes() As Byte, ByVal count As Integer)
        Code = BitConverter.ToUInt16(bytes, 0)
        SourcePort = bytes(2)
        SourceInstance = BitConverter.ToUInt16(bytes, 4)
        Text = System.Text.Encoding.ASCII.GetString(bytes, 6, 16).TrimEnd(Chr(0), " "c)
        mySeconds = BitConverter.ToUInt32(bytes, 22)
        myNanoseconds = BitConverter.ToUInt32(bytes, 26)
        For i As Integer = 30 To count - 4 Step 4
            Data.Add(BitConverter.ToInt32(bytes, i))
        Next
    End Sub

    ''' <summary>The entry's time in the device's time zone.</summary>
    Public Function GetTimeStamp(ByVal timeZone As SylaTec.RA_TIME_ZONE_DATA) As String
        Return SylaTec.RASystemTimeConverter.UtcToTziTime(mySeconds, myNanoseconds, timeZone).ToString()
    End Function
End Class

''' <summary>
''' One entry of a SCANport fault or warning queue: the code (16 bits), the drive's running time when it was logged
''' (seconds, 32 bits) and the text to the end.
''' </summary>
Public Class SPQueueEntry
    Public Code As Integer
    Public Text As String
    Private mySeconds As UInteger

    Public Sub New(ByVal bytes() As Byte, ByVal count As Integer)
        Code = BitConverter.ToUInt16(bytes, 0)
        mySeconds = BitConverter.ToUInt32(bytes, 2)
        Text = System.Text.Encoding.ASCII.GetString(bytes, 6, Math.Max(count - 6, 0)).TrimEnd(Chr(0), " "c)
    End Sub

    Public Function GetTimeStamp() As String
        Return TimeSpan.FromSeconds(mySeconds).ToString()
    End Function
End Class
