/*
 * Gives a COM host access to the diagram wizard. It answers whether a port has diagrams and stores
 * the active port and title suffix, applying them when the base class calls CreateWizard to build
 * a DiagramForm. Each COM method returns 0 on success and -1 when an exception is caught.
 * DestroyWizard closes and disposes the form it is given.
 */
using System;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using GalroLia;
using ZenmeTro;
using SylaTec;
using ValnoZa;

namespace DiagramWizard
{
    /// <summary>
    /// ClassInterfaceType.None exposes no class interface, so COM clients reach this object only
    /// through the interfaces it implements.
    /// </summary>
    [Guid("60BA0D57-B8AF-11D3-9495-0060B0F8E92E"), ProgId("DiagramWizard.ICOMDiagramWizard"), ClassInterface(ClassInterfaceType.None), ComVisible(true)]
    public class CoCOMDiagramWizard : CoCOMWizard, ICOMDiagramWizard
    {
        // We won't know what the active port is until the wizard is actually launched, so save the settings until we need them
        private DiagramData m_Data = new DiagramData();

        #region ICOMDiagramWizard Members

        public Int32 GetPortHasDiagrams(Int32 nPortNumber, out bool bHasDiagrams)
        {
            // The out flag is set before the try, so a caller that gets -1 still reads false.
            bHasDiagrams = false;
            bool result;
            try
            {
                // Any exception while opening the port's diagram access is reported as -1.
                DiagramAccess2 da = new DiagramAccess2(DeviceAccessObj, nPortNumber, true);
                result = da.DiagramExists;
            }
            catch
            {
                return -1;
            }
            bHasDiagrams = result;
            return 0;
        }

        public Int32 SetActivePort(Int32 nPortNumber)
        {
            try
            {
                // Only stored here; the form receives it when CreateWizard runs, so a value set
                // after that does not reach a form already built.
                m_Data.ActivePort = nPortNumber;
            }
            catch
            {
                return -1;
            }
            return 0;
        }

        public Int32 SetTitleSuffix(string strTitleSuffix)
        {
            try
            {
                m_Data.TitleSuffix = strTitleSuffix;
            }
            catch
            {
                return -1;
            }
            return 0;
        }
        #endregion

        protected override void CreateWizard(out ICOMCompatibleWizard wizard, out DeviceAccess deviceAccessClone)
        {
            // The form is built on the object from DeviceAccessObj.Clone(), which is also handed
            // back through deviceAccessClone.
            deviceAccessClone = DeviceAccessObj.Clone();
            DiagramForm f = new DiagramForm(deviceAccessClone);
            f.CanClose = false;
            f.SetActivePort(m_Data.ActivePort);
            f.TitleSuffix = m_Data.TitleSuffix;
            wizard = f;
        }

        protected override void DestroyWizard(ICOMCompatibleWizard wizard)
        {
            // A null wizard passes the cast and is skipped; any type other than DiagramForm throws
            // InvalidCastException.
            DiagramForm f = (DiagramForm)wizard;

            if (f != null)
            {
                f.CanClose = true;
                f.Close();
                f.Dispose();
                f = null;
            }
        }
    }

    /// <summary>
    /// Defaults hold until set: port 0 and an empty suffix, which leaves the form title unchanged.
    /// </summary>
    [ComVisible(false)]
    class DiagramData
    {
        private int m_nActivePort;

        public int ActivePort
        {
            [DebuggerStepThrough]
            get { return m_nActivePort; }
            [DebuggerStepThrough]
            set { m_nActivePort = value; }
        }

        public string TitleSuffix
        {
            [DebuggerStepThrough]
            get { return m_sTitleSuffix; }
            [DebuggerStepThrough]
            set { m_sTitleSuffix = value; }
        }

        private String m_sTitleSuffix = String.Empty;
    }
}
