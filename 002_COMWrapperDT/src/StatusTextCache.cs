namespace COMWrapperDT
{
    /// <summary>The status text of one port with the logic status it was read for; it is read again
    /// only when the status changes.</summary>
    public class StatusTextCache
    {
        public int LogicStatus = -1;
        public string StatusText = "";
    }
}
