/*
 * Exposes wizard listing and launching over COM for a device reached through a DriveExplorer port
 * number. Each public entry point opens its own RADrvAPIDE.DeviceAccessDE, casts it to
 * ZenmeTro.DeviceAccess, wraps it in a BrowserForm, applies the read-only and client-level
 * settings, then hands the actual work to that form. Its finally block tells the device
 * DriveExplorer has disconnected and disposes it, so no device connection outlives a call.
 * Failures are shown in a message box and mapped to codes: -1 when the device can't be opened, -2
 * when the form can't be built, -3 when the form reports failure, -4 for other exceptions, and 0
 * on success.
 */
using System;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;
using System.Reflection;
using System.Resources;

namespace GalroLia {
	/// <summary>
	/// ClassInterfaceType.None means COM clients reach this class only through the
	/// IWizardBrowseDriveExplorer interface, not through a generated class interface.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None),
	Guid("60BA0D50-B8AF-11D3-9495-0060B0F8E92E"),
	ProgId("GalroLia.IWizardBrowseDriveExplorer"),
	ComVisible(true)] //this is required for the RegAsm step during setup to work
	public class CoWizardBrowseDriveExplorer : IWizardBrowseDriveExplorer {
		/// <summary>
		/// No device is opened here; each method opens and closes its own, so one instance can
		/// serve several ports in turn.
		/// </summary>
		public CoWizardBrowseDriveExplorer() {
            Trace.WriteLine("entered CoWizardBrowseDriveExplorer()");
            Trace.WriteLine("culture = " + Thread.CurrentThread.CurrentCulture.LCID);
		}

		#region Implimentation of IWizardBrowseDriveExplorer

        /// <summary>lists the available wizards without launching</summary>
        /// <param name="bLaunchIfSelected">this parameter is unused, and only exists for backward compatibility</param>
        public int ListWizards(int nPortNumber,
                                bool bLaunchIfSelected,
                                int nClientLevel,
                                bool bDeviceIsReadOnly,
                                out string strSelectedAssembly,
                                out string strSelectedClass,
                                out string strSelectedDescription,
                                out int nWizardReturn )
        {
            // The foreground window is read once and used as the owner of any message box or
            // wizard; it may be IntPtr.Zero when no window has focus.
            return this.ListWizardsHWND(ForegroundWindow.Instance.Handle.ToInt32(), nPortNumber, bLaunchIfSelected, nClientLevel, bDeviceIsReadOnly, out strSelectedAssembly, out strSelectedClass, out strSelectedDescription, out nWizardReturn);
            
        }

		public int ListWizardsHWND(int hwnd,
                                    int nPortNumber,
									bool bLaunchIfSelected,
                                    int nClientLevel,
									bool bDeviceIsReadOnly,
									out string strSelectedAssembly,
									out string strSelectedClass,
									out string strSelectedDescription,
                                    out int nWizardReturn) {
            Trace.WriteLine("entered CoWizardBrowseDriveExplorer::ListWizardsHWND( , hwnd = " + hwnd
                                                + ", int nPortNumber,bool bLaunchIfSelected,int nClientLevel,bool bDeviceIsReadOnly,out string strSelectedAssembly,out string strSelectedClass,out string strSelectedDescription,out int nWizardReturn): " + nPortNumber.ToString() + ", " + bLaunchIfSelected.ToString() + ", " + nClientLevel.ToString() + ", " + bDeviceIsReadOnly.ToString());
			// Outputs are set before any work so that every early return leaves the caller with
			// empty strings and a zero wizard return.
			strSelectedAssembly = "";
			strSelectedClass = "";
			strSelectedDescription = "";
			nWizardReturn = 0;

            ZenmeTro.DeviceAccess DA = null;
            RADrvAPIDE.DeviceAccessDE DE = null;
            BrowserForm BrwsFrm = null;	
			try{
                try {
                    Trace.WriteLine("trying DeviceAccessDE()");
                    DE = new RADrvAPIDE.DeviceAccessDE(nPortNumber, eClientApp.OEM, true);
                } catch (Exception e1) {
                    MessageBox.Show(new WindowWrapper((long)hwnd), string.Format(My.Resources.GalroLiaResource.DA_exception_unkwn, e1.Message));
                    return -1;
                }
				try{
                    // A null here is only traced; the cast and BrowserForm construction below
                    // still run.
                    if (null == DE) {
                        Trace.WriteLine("m_DeviceAccessDE is null");
                    }
                    Trace.WriteLine("trying (DeviceAccess)m_DeviceAccessDE");
                    // The cast sits inside this try so an invalid cast is reported as -2 rather
                    // than falling to the outer -4 handler.
                    DA = (ZenmeTro.DeviceAccess)DE;
                    BrwsFrm = new BrowserForm(ref DA);
				}catch(Exception e1){
                    MessageBox.Show(new WindowWrapper((long)hwnd), string.Format(My.Resources.GalroLiaResource.exception_create_BF, e1.Message));
					return -2;
				}
                BrwsFrm.SetDeviceAsReadOnly(bDeviceIsReadOnly);
                BrwsFrm.SetClientLevel(nClientLevel);

				// The BrowserForm lists wizards as DriveExplorer, with the caller's window as
				// owner; SelectedWizard is read only after a non-negative result.
				if(0 > BrwsFrm.ListWizardsHWND(hwnd, (int)eClientApp.DriveExplorer, true, out nWizardReturn)) return -3;
                strSelectedAssembly = BrwsFrm.SelectedWizard.Assembly;
                strSelectedClass = BrwsFrm.SelectedWizard.Class;
                strSelectedDescription = BrwsFrm.SelectedWizard.Description;
			}catch(Exception e1){
                MessageBox.Show(new WindowWrapper((long)hwnd), string.Format(My.Resources.GalroLiaResource.exception_in_generic, "ListWizards()", e1.Message));
				return -4;
			}finally{
                // Runs on every exit after the device opened, including the -2, -3 and -4 returns;
                // when the constructor threw, DE stays null and nothing is released.
                if(null != DE){
                    DE.DriveExplorerDisconnected();
                    ((ZenmeTro.DeviceAccess)DE).Dispose();
                }
			}
			return 0;
		}

        public int LaunchWizard(int nPortNumber,
                                string strAssembly,
                                string strClass,
                                bool bDeviceIsReadOnly,
                                out int nWizardReturn)
        {
            // Same as ListWizards: the current foreground window becomes the owner window.
            return this.LaunchWizardHWND(ForegroundWindow.Instance.Handle.ToInt32(), nPortNumber,  strAssembly, strClass, bDeviceIsReadOnly, out nWizardReturn );
        }
            
        public int LaunchWizardHWND(int hwnd,
                                    int nPortNumber,
									string strAssembly,
									string strClass,
									bool bDeviceIsReadOnly,
                                    out int nWizardReturn)
        {
            nWizardReturn = 0;

            RADrvAPIDE.DeviceAccessDE DE = null;
            BrowserForm BrwsFrm = null;	
			try{
				try{
                    DE = new RADrvAPIDE.DeviceAccessDE(nPortNumber, eClientApp.OEM, true);
                } catch (Exception e1) {
                    MessageBox.Show(new WindowWrapper((long)hwnd), string.Format(My.Resources.GalroLiaResource.DA_exception_unkwn, e1.Message));
                    return -1;
                }
				try{
                    // A local is used because BrowserForm takes the device by ref.
                    ZenmeTro.DeviceAccess da = (ZenmeTro.DeviceAccess)DE;
					BrwsFrm = new BrowserForm(ref da);
				}catch(Exception e1){
                    MessageBox.Show(new WindowWrapper((long)hwnd), string.Format(My.Resources.GalroLiaResource.exception_create_BF, e1.Message));
                    return -2;
				}
				// This inner handler gives launch failures a message naming the assembly and
				// class; the outer handler catches anything else, also as -4.
				try{
                    BrwsFrm.SetDeviceAsReadOnly(bDeviceIsReadOnly);
                    // Only a positive result from LaunchModalFormHWND becomes -3.
                    if(0 < BrwsFrm.LaunchModalFormHWND(hwnd, strAssembly, strClass, out nWizardReturn)) return -3;
				} catch (Exception e1) {
                    MessageBox.Show(new WindowWrapper((long)hwnd), string.Format(My.Resources.GalroLiaResource.exception_LaunchModalForm, strAssembly, strClass, e1.Message));
					return -4;
				}
			}catch(Exception e1){
                MessageBox.Show(new WindowWrapper((long)hwnd), string.Format(My.Resources.GalroLiaResource.exception_listWizards, e1.Message));
                return -4;
            } finally {
                if (null != DE) {
                    DE.DriveExplorerDisconnected();
                    ((ZenmeTro.DeviceAccess)DE).Dispose();
                }
			}
			return 0;
        }

		/// <summary>
		/// Unlike the HWND methods, these message boxes are shown with no owner window.
		/// </summary>
		public int GetListOfWizards(int nPortNumber, int nClientInstallLevel, bool bDeviceIsReadOnly, out string strEncodedListOfWizards) {
			strEncodedListOfWizards = "";

			RADrvAPIDE.DeviceAccessDE DE = null;
			BrowserForm BrwsFrm = null;	
			try{
				try{
                    DE = new RADrvAPIDE.DeviceAccessDE(nPortNumber, eClientApp.OEM, true);
				}catch(Exception e1){
                    MessageBox.Show(string.Format(My.Resources.GalroLiaResource.exception_port, nPortNumber, e1.Message));
					return -1;
				} 
				try{
					ZenmeTro.DeviceAccess da = (ZenmeTro.DeviceAccess)DE;
					BrwsFrm = new BrowserForm(ref da);
				}catch(Exception e1){
                    MessageBox.Show(string.Format(My.Resources.GalroLiaResource.exception_create_BF, e1.Message));
                    return -2;
				}
                BrwsFrm.SetDeviceAsReadOnly(bDeviceIsReadOnly);
                BrwsFrm.SetClientLevel(nClientInstallLevel);

                // The encoded string's format is produced entirely by
                // BrowserForm.EncodeListOfWizardsToString; the first argument is passed as 1.
                if (0 > BrwsFrm.EncodeListOfWizardsToString(1, out strEncodedListOfWizards)) return -3;
			}catch(Exception e1){
                MessageBox.Show(string.Format(My.Resources.GalroLiaResource.exception_in_generic, "GetListOfWizards()", e1.Message));
				return -4;
			} finally {
				if(null != DE){
					DE.DriveExplorerDisconnected();
					((ZenmeTro.DeviceAccess)DE).Dispose();
				}
			} 
			return 0;
		}

        public int LoadWizardDLLs() {
            // A static BrowserForm call; no device is opened.
            BrowserForm.LoadWizardDlls();
			return 0;
        }

		public int SetWizardLCID(int nLCID) {
			try {
				// The CultureInfo constructor throws for an LCID it doesn't know, which returns
				// -1.
				System.Globalization.CultureInfo ci = new System.Globalization.CultureInfo(nLCID);
				// Turns a neutral culture into a specific one, for example "fr" into "fr-FR".
				ci = System.Globalization.CultureInfo.CreateSpecificCulture(ci.Name);
				// Only the calling thread's UI culture changes, so resources looked up later on
				// this thread follow it.
				Thread.CurrentThread.CurrentUICulture = ci;
			} catch {
				return -1;
			}
            return -5;
		}

		#endregion
	}
}
