// Stand-in for the ActiveX animation control (AxMSComCtl2.AxAnimation) that OnlineStatus shows.
// There is no ActiveX here: a blank control that takes the file and the frame to show and draws nothing.
using System.ComponentModel;
using System.Windows.Forms;

namespace AxMSComCtl2
{
    public class AxAnimation : Control, ISupportInitialize
    {
        public AxHost.State OcxState { get; set; }
        public string FileName { get; private set; }
        public int Frame { get; private set; }

        public void Open(string fileName) { FileName = fileName; }
        public void Play(object repeatCount, object startFrame, object endFrame) { Frame = System.Convert.ToInt32(endFrame); }
        public void BeginInit() { }
        public void EndInit() { }
    }
}
