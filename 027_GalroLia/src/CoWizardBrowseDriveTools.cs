using System;
using System.Diagnostics;
using System.Reflection;
using System.Linq;
using System.Windows.Forms;

using System.Runtime.InteropServices;
using System.Threading;

using ZenmeTro;
using SylaTec;
using RADrvAPIDT;

namespace GalroLia
{
    /// <summary>
    /// COM-creatable class behind IWizardBrowseDriveTools. Every public method builds its own
    /// DeviceAccessDT and BrowserForm, and disposes the DeviceAccessDT before returning, so no
    /// device state is kept between calls. Failures come back as int status codes with a message
    /// box, and exceptions do not reach the COM caller. The one exception is SetWizardLCID, which
    /// rethrows.
    /// </summary>
    [ComVisible(true)]
    [Guid("60BA0D4C-B8AF-11D3-9495-0060B0F8E92E")]
    [ClassInterface(ClassInterfaceType.None)]
    [ProgId("GalroLia.IWizardBrowseDriveTools")]
    public class CoWizardBrowseDriveTools : IWizardBrowseDriveTools
    {
        /// <summary>
        /// The constructor only traces. It does no device or UI work, so COM activation stays cheap
        /// and cannot fail on device setup.
        /// </summary>
        public CoWizardBrowseDriveTools()
        {
            Trace.WriteLine("Entered CoWizardBrowseDriveTools()");

            // Reading the thread culture is guarded so that a failure while writing the diagnostic
            // line cannot stop the object from being created.
            try
            {
                Trace.WriteLine("culture = " + System.Threading.Thread.CurrentThread.CurrentCulture.LCID);
            }
            catch
            {
                Trace.WriteLine("\tWarning - unable to access System.Threading.Thread.CurrentThread.CurrentCulture.LCID");
            }
        }

        /// <summary>
        /// </summary>
        /// <param name="nSchemaInstanceNumber">The Schema instance number</param>
        /// <param name="nClientInstallLevel">Install level of current application</param>
        /// <param name="bDeviceIsReadOnly">True if setup is to be read-only mode</param>
        /// <param name="bLaunchIfSelected">Target COM type defined by IEDS20Wizard interface</param>
        /// <param name="strSelectedAssembly">Client pass back of selected assembly name (null if no selection made)</param>
        /// <param name="strSelectedClass">Client pass back of selected class name (null if no selecion made)</param>
        /// <param name="strSelectedDescription">Client pass back of selected wizard description</param>
        /// <param name="nWizardReturn">Enum: Client pass back of selected wizard return status</param>
        /// 		NOSELECTION,
        /// 		NOCONVERT,
        /// 		SELECTIONONLY,
        /// 		CONVERTED,
        /// 		CONVERTANDCONFIGURE,
        /// 		ERROR,
        /// 		SELECTONLYNOSUBDEVICE,
        /// 		CONVERTEDSELECTONLYNOSUBDEVICE
        ///     
        /// <returns>0 on success</returns>
        public int ListWizards(int nSchemaInstanceNumber,
                   int nClientInstallLevel,
                   bool bDeviceIsReadOnly,
                   bool bLaunchIfSelected,
                   out String strSelectedAssembly,
                   out String strSelectedClass,
                   out String strSelectedDescription,
                   out int nWizardReturn)
        {
            // This overload has no caller window, so the current foreground window becomes the
            // owner of the message boxes and the browser. The handle is narrowed to int to match
            // the HWND overload's COM signature.
            return ListWizardsHWND(ForegroundWindow.Instance.Handle.ToInt32(),
                                  nSchemaInstanceNumber,
                                  nClientInstallLevel,
                                  bDeviceIsReadOnly,
                                  bLaunchIfSelected,
                                  out strSelectedAssembly,
                                  out strSelectedClass,
                                  out strSelectedDescription,
                                  out nWizardReturn);
        }

        /// <summary>
        /// Interface to present user a list of wizards to run. The user will
        /// will be allowed to select a wizard from that list. 
        /// </summary>
        /// <param name="hwnd">Integer window handle (hwnd) of the calling window</param>
        /// <param name="nSchemaInstanceNumber">The Schema instance number</param>
        /// <param name="nClientInstallLevel">Install level of current application</param>
        /// <param name="bDeviceIsReadOnly">True if setup is to be read-only mode</param>
        /// <param name="bLaunchIfSelected">If true, launches the wizard on click.
        /// If false, just selects the wizard</param>        
        /// <param name="SelectedAssembly">Client pass back of selected assembly name (null if no selection made)</param>
        /// <param name="SelectedClass">Client pass back of selected class name (null if no selecion made)</param>
        /// <param name="Description">Client pass back of selected wizard description</param>
        /// <param name="WizardReturn">Enum: Client pass back of selected wizard return status</param>
        /// 		NOSELECTION,
        /// 		NOCONVERT,
        /// 		SELECTIONONLY,
        /// 		CONVERTED,
        /// 		CONVERTANDCONFIGURE,
        /// 		ERROR,
        /// 		SELECTONLYNOSUBDEVICE,
        /// 		CONVERTEDSELECTONLYNOSUBDEVICE
        ///     
        /// <returns>0 on success</returns>
        public int ListWizardsHWND(int hwnd,
                                    int nSchemaInstanceNumber,
                                    int nClientInstallLevel,
                                    bool bDeviceIsReadOnly,
                                    bool bLaunchIfSelected,
                                    out String strSelectedAssembly,
                                    out String strSelectedClass,
                                    out String strSelectedDescription,
                                    out int nWizardReturn)
        {
            // All out parameters are assigned further down, before the try. Because of that, every
            // early return, including the error returns, leaves the caller with empty strings and
            // NOSELECTION rather than unassigned values.
            System.Diagnostics.Trace.WriteLine("entered ListWizardsHWND( , hwnd = " +
              hwnd + ", int nSchemaInstanceNumber,int nClientInstallLevel,bool bDeviceIsReadOnly,bool bLaunchIfSelected,out string strSelectedAssembly,out string strSelectedClass,out string strSelectedDescription,out int nWizardReturn): " +
              nSchemaInstanceNumber.ToString() + ", " +
              nClientInstallLevel.ToString() + ", " +
              bDeviceIsReadOnly.ToString() + ", " +
              bLaunchIfSelected.ToString());

            // The DeviceAccess object
            strSelectedAssembly = "";
            strSelectedClass = "";
            strSelectedDescription = "";
            // NOSELECTION is the default result. It only changes when BrowserForm.ListWizardsHWND
            // writes nWizardReturn.
            nWizardReturn = (int)UIMessageSel.NOSELECTION;

            // These are declared outside the try so the finally block can see da and dispose it on
            // every exit path, including the returns inside the nested catch blocks.
            DeviceAccessDT da = null;
            BrowserForm m_BrowserForm = null;

            try
            {
                //---------------------------------------------------
                // 1 - Make the da object
                //
                // The DeviceAccessDT class takes the target schema instance number and the ClientAPP
                // The DeviceAccessDT class is from RADrvAPIDT
                //
                try
                {
                    // The client application is fixed to DriveTools here. The Lgx methods build
                    // the same object with eClientApp.RSLogix5000 instead.
                    da = new DeviceAccessDT(nSchemaInstanceNumber, eClientApp.DriveTools);
                    System.Console.WriteLine("after m_DeviceAccessDT = new DeviceAccessDT( nSchemaInstanceNumber , eClientApp.DriveTools );");

                }
                catch (Exception e)
                {
                    // Creation failures are shown over the caller's window through WindowWrapper,
                    // then reported as ERROR_BROWSE_CREATE_SCHEMA. The finally block still runs,
                    // but da is null at that point, so nothing is disposed.
                    System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                                             String.Format(My.Resources.GalroLiaResource.exception_DT_schema_create, nSchemaInstanceNumber, e.Message));
                    return (int)ERROR.ERROR_BROWSE_CREATE_SCHEMA;
                }

                //---------------------------------------------------
                // Browser form is created with browser-parent - DeviceAccess object
                //
                try
                {
                    // The form takes the base DeviceAccess by ref. Passing this local copy means
                    // that if the form reassigns the reference, da still points to the object this
                    // method created and must dispose.
                    DeviceAccess daParentInWizard = da;
                    m_BrowserForm = new BrowserForm(ref daParentInWizard);
                    System.Diagnostics.Trace.WriteLine("after m_BrowserForm = new BrowserForm( ref da );");
                    System.Diagnostics.Trace.WriteLine("m_BrowserForm = " + m_BrowserForm.ToString());


                }
                catch (Exception e)
                {
                    System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                      String.Format(My.Resources.GalroLiaResource.exception_create_BF, e.Message));

                    // When the form cannot be created, da already exists. The finally block below
                    // disposes it even on this early return.
                    return (int)ERROR.ERROR_BROWSE_CREATE_BF;
                }

                //----------------------------------------------------
                // Need this for read-only setting
                m_BrowserForm.SetDeviceAsReadOnly(bDeviceIsReadOnly);

                //----------------------------------------------------
                // Added for CIPN00412592
                m_BrowserForm.SetClientLevel(nClientInstallLevel);
                // Read-only mode and client level are set before the list is requested, so the
                // form already holds both when it builds or shows the wizard list.
                System.Diagnostics.Trace.WriteLine("after m_BrowserForm.SetClientLevel( nClientInstallLevel );");


                //----------------------------------------------------
                //
                // ListWizards 
                // bLaunchIfSelected - Boolean - If true, launches the wizard on click. If false, just selects the wizard
                //
                if (m_BrowserForm.ListWizardsHWND(hwnd, (int)eClientApp.DriveTools, bLaunchIfSelected, out nWizardReturn) < 0)
                {
                    return (int)ERROR.ERROR_BROWSE_LIST_WIZARDS;
                }
                else
                {
                    //----------------------------------------------------
                    // Get the selection results
                    if (nWizardReturn != 1)
                    {
                        // The finally block still runs on this return, so da is disposed before
                        // control goes back to the caller.
                        return (int)ERROR.NONE;
                    }
                    else
                    {
                        // SelectedWizard is only read on the value-1 path. If it threw here, the
                        // outer catch would report ERROR_BROWSE_EXCEPTION_GENERIC, and the out
                        // strings already set would stay as they are.
                        strSelectedAssembly = m_BrowserForm.SelectedWizard.Assembly;
                        strSelectedClass = m_BrowserForm.SelectedWizard.Class;
                        strSelectedDescription = m_BrowserForm.SelectedWizard.Description;
                    }
                }
            }
            catch (Exception e)
            {
                // This is the catch-all for the steps that are not wrapped individually, including
                // SetDeviceAsReadOnly and SetClientLevel. It turns any exception into
                // ERROR_BROWSE_EXCEPTION_GENERIC after showing the message over the caller's
                // window.
                System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                                          String.Format(My.Resources.GalroLiaResource.exception_in_generic, "ListWizards()", e.Message));
                return (int)ERROR.ERROR_BROWSE_EXCEPTION_GENERIC;
            }
            finally
            {
                // da is disposed through its DeviceAccess type. This runs after the return value
                // has been chosen on every path where da was created. The BrowserForm is not
                // disposed here.
                if (da != null)
                    ((DeviceAccess)da).Dispose();
            }

            return (int)ERROR.NONE;

        }

        /// <summary>
        /// Launches the specified COM wizard with ProxyWizard as the parent
        /// </summary>		
        /// <param name="nSchemaInstanceNumber">Target Schema instance number</param>
        /// <param name="strAssembly">Name of the assembly (e.g. MyAssembly.dll) from which to load the target wizard</param>
        /// <param name="strClass">Name of the class (e.g. MyNamespace.Conversion.MyConversionWizardClass) containing the target wizard</param>
        /// <param name="bDeviceIsReadOnly">True if device should reload in read-only mode</param>		
        /// <param name="nWizardReturn">Enum: Client pass back of selected wizard return status</param>
        ///     UIMessageSel.NOSELECTION - 0
        /// 	UIMessageSel.NOCONVERT (no longer used) - 1
        /// 	UIMessageSel.SELECTIONONLY - 2
        /// 	UIMessageSel.CONVERTED - 3
        /// 	UIMessageSel.CONVERTANDCONFIGURE - 4
        /// 	public int LaunchWizard( int nSchemaInstanceNumber , string strAssembly , string strClass , bool bDeviceIsReadOnly , out int nWizardReturn )
        /// <returns>0 on success</returns>
        public int LaunchWizard(int nSchemaInstanceNumber,
                    String strAssembly,
                    String strClass,
                    bool bDeviceIsReadOnly,
                    out int nWizardReturn)
        {
            // This uses the foreground window as the parent of the launched wizard, the same way
            // ListWizards does for its browser.
            return LaunchWizardHWND(ForegroundWindow.Instance.Handle.ToInt32(),
                                  nSchemaInstanceNumber,
                                  strAssembly,
                                  strClass,
                                  bDeviceIsReadOnly,
                                  out nWizardReturn);

        }

        /// <summary>
        /// Launches the specified COM wizard with the specified IWin32Window (hwnd) as 
        /// the parent of the target wizard
        /// </summary>
        /// <param name="nSchemaInstanceNumber">Target Schema instance number</param>
        /// <param name="hwnd">Handle (hwnd) to window that will serve as parent of launched wizard</param>
        /// <param name="strAssembly">Name of assembly (e.g. MyAssembly.dll) from which to target wizard is loaded</param>
        /// <param name="strClass">Name of the class (e.g. MyNamespace.Conversion.MyConversionWizardClass) containing the target wizard</param>
        /// <param name="bDeviceIsReadOnly">True if the device should reload in read-only mode</param>
        /// <param name="nWizardReturn">Enum: Client pass back of selected wizard return status</param>
        ///     UIMessageSel.NOSELECTION - 0
        /// 	UIMessageSel.NOCONVERT (no longer used) - 1
        /// 	UIMessageSel.SELECTIONONLY - 2
        /// 	UIMessageSel.CONVERTED - 3
        /// 	UIMessageSel.CONVERTANDCONFIGURE - 4
        /// 	public int LaunchWizardHWND ( int hwnd ,  int nSchemaInstanceNumber , string strAssembly , string strClass , bool bDeviceIsReadOnly , out int nWizardReturn )
        /// <returns>0 on success</returns>
        public int LaunchWizardHWND(int hwnd,
                                    int nSchemaInstanceNumber,
                                    String strAssembly,
                                    String strClass,
                                    bool bDeviceIsReadOnly,
                                    out int nWizardReturn)
        {
            // Only nWizardReturn is an out parameter here. It is set to NOSELECTION first, so
            // every error return leaves it defined. LaunchModalFormHWND overwrites it only when
            // that call returns normally.
            System.Diagnostics.Trace.WriteLine("LaunchWizardHWND(int nSchemaInstanceNumber= " + nSchemaInstanceNumber.ToString()
                      + ",string strAssembly = " + strAssembly
                      + ",string strClass = " + strClass
                      + ",bool bDeviceIsReadOnly = " + bDeviceIsReadOnly.ToString()
                      + ", hwnd = " + hwnd
                      + ",out int nWizardReturn): ");

            nWizardReturn = (int)UIMessageSel.NOSELECTION;


            //----------------------------------------------------
            // The DeviceAccess object

            DeviceAccessDT da = null;

            //----------------------------------------------------
            // This window will parent the launched wizard
            BrowserForm m_BrowserForm = null;


            // Return codes in this method mix ERROR members with raw values: -3 when the form
            // reports a positive result, -4 when the launch throws, and -5 for any other
            // exception. Callers tell the failure points apart by these numbers.
            try
            {
                //----------------------------------------------------
                // 1 - Make the da object

                try
                {
                    // As in ListWizardsHWND, the device access is built for the DriveTools client.
                    da = new DeviceAccessDT(nSchemaInstanceNumber, eClientApp.DriveTools);
                }
                catch (Exception e)
                {
                    System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                          String.Format(My.Resources.GalroLiaResource.exception_DT_schema_create, nSchemaInstanceNumber, e.Message));
                    return (int)ERROR.ERROR_BROWSE_CREATE_SCHEMA;
                }


                // Null checks, creating the form and its own checks share one try. Any exception
                // in this block becomes ERROR_BROWSE_CREATE_BF, whichever step threw.
                try
                {
                    //-----------------------------
                    // Check to see if we can make a schema

                    if (da == null)
                    {
                        System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                                      My.Resources.GalroLiaResource.fail_make_DA
                                    + System.Environment.NewLine + System.Environment.NewLine
                                    + My.Resources.GalroLiaResource.aborting_wizard,
                                     My.Resources.GalroLiaResource.launch_wizard_error, MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return (int)ERROR.ERROR_BROWSE_NULL_DA;
                    }

                    // This is the same ref-local pattern as in ListWizardsHWND: the form gets its
                    // own variable, so da is kept for disposal.
                    DeviceAccess daParentInWizard = da;

                    if (daParentInWizard == null)
                    {
                        System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                                    My.Resources.GalroLiaResource.fail_cast_DT_DA
                                    + System.Environment.NewLine + System.Environment.NewLine
                                    + My.Resources.GalroLiaResource.aborting_wizard,
                                     My.Resources.GalroLiaResource.launch_wizard_error, MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return (int)ERROR.ERROR_BROWSE_NULL_DA_FOR_WIZARD;
                    }

                    if (da == null)
                    {
                        System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd), My.Resources.GalroLiaResource.fail_cast_object
                                                  + System.Environment.NewLine + System.Environment.NewLine
                                                  + My.Resources.GalroLiaResource.aborting_wizard,
                                                   My.Resources.GalroLiaResource.launch_wizard_error,
                                                   MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return (int)ERROR.ERROR_BROWSE_NULL_CAST_TO_DA;
                    }


                    //-----------------------------
                    // Launch the target wizard with win handle ( hwnd )

                    m_BrowserForm = new BrowserForm(ref daParentInWizard);


                    //-----------------------------
                    // Check to see if we really created the browser form

                    if (m_BrowserForm == null)
                    {
                        System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                            My.Resources.GalroLiaResource.fail_create_browser +
                                    System.Environment.NewLine + System.Environment.NewLine +
                                    My.Resources.GalroLiaResource.aborting_wizard,
                                    My.Resources.GalroLiaResource.launch_wizard_error, MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return (int)ERROR.ERROR_BROWSE_NULL_BF;
                    }
                }
                catch (Exception e)
                {
                    System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                        String.Format(My.Resources.GalroLiaResource.exception_create_BF +
                                    System.Environment.NewLine + System.Environment.NewLine +
                                    My.Resources.GalroLiaResource.aborting_wizard, e.Message),
                                    My.Resources.GalroLiaResource.launch_wizard_error, MessageBoxButtons.OK, MessageBoxIcon.Error);

                    return (int)ERROR.ERROR_BROWSE_CREATE_BF;

                }

                //-----------------------------
                // Set read-only (if applicable)
                try
                {
                    m_BrowserForm.SetDeviceAsReadOnly(bDeviceIsReadOnly);
                }
                catch (Exception e)
                {
                    System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                        String.Format(My.Resources.GalroLiaResource.fail_pass_read_only +
                                    System.Environment.NewLine + System.Environment.NewLine +
                                    My.Resources.GalroLiaResource.aborting_wizard,
                                    bDeviceIsReadOnly, e.ToString()),
                                    My.Resources.GalroLiaResource.launch_wizard_error, MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return (int)ERROR.ERROR_BROWSE_SETRO;
                }


                //-------------------------------
                // Now run the assembly and pass in the ModalParent

                try
                {
                    System.Diagnostics.Trace.WriteLine("--> Calling LaunchModalFormHWND()");
                    // For launching, a result greater than zero means failure and returns -3.
                    // Listing and encoding treat negative results as failure instead. Zero or a
                    // negative value here continues to the NONE return.
                    if (m_BrowserForm.LaunchModalFormHWND(hwnd, strAssembly, strClass, out nWizardReturn) > 0)
                    {
                        return -3;
                    }
                    System.Diagnostics.Trace.WriteLine("<-- Returned From LaunchModalFormHWND()");
                }
                catch (Exception e)
                {
                    System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                                             String.Format(My.Resources.GalroLiaResource.exception_LaunchModalForm +
                                             System.Environment.NewLine + System.Environment.NewLine +
                                             My.Resources.GalroLiaResource.aborting_wizard,
                                             strAssembly, strClass, e.Message), My.Resources.GalroLiaResource.launch_wizard_error,
                                              MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return -4;
                }
            }
            catch (Exception e)
            {
                // The generic message names "ListWizards()" even though this handler belongs to
                // the launch method. Anyone searching logs or screenshots by this text should keep
                // that in mind.
                System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                          String.Format(My.Resources.GalroLiaResource.exception_in_generic, "ListWizards()", e.Message));
                return -5;
            }
            finally
            {
                if (da != null)
                    ((DeviceAccess)da).Dispose();
            }

            System.Diagnostics.Trace.WriteLine("Finished LaunchWizardsHWND(..)");
            return (int)ERROR.NONE;

        }


        /// <summary>
        /// This method is used to get the casted BrowserForm (replaces CreateBrowser() which has been deprecated)
        /// </summary>
        /// <param name="nSchemaInstanceNumber">Target Schema instance number</param>
        /// <param name="nClientInstallLevel">Install level of current application</param>
        /// <param name="bDeviceIsReadOnly">True if setup is to be read-only mode</param>
        /// <param name="strEncodedListOfWizards">Will be set to encoded list of wizards</param>
        public int GetListOfWizards(int nSchemaInstanceNumber,
                                    int nClientInstallLevel,
                                    bool bDeviceIsReadOnly,
                                    out String strEncodedListOfWizards)
        {
            System.Diagnostics.Trace.WriteLine("Entered GetListOfWizards(int nSchemaInstanceNumber,int nClientInstallLevel,bool bDeviceIsReadOnly,out string strEncodedListOfWizards )");
            System.Diagnostics.Trace.WriteLine("\t nSchemaInstanceNumber= " + nSchemaInstanceNumber.ToString()
                                               + ",ClientInstallLevel = " + nClientInstallLevel.ToString()
                                               + ",bDeviceIsReadOnly = " + bDeviceIsReadOnly.ToString());
            // The output is preset to an empty string, so every failure return hands back "" and
            // never an unassigned value.
            strEncodedListOfWizards = "";

            //----------------------------------------------------
            // The DeviceAccess object

            DeviceAccessDT da = null;

            //----------------------------------------------------
            // This window will parent the launched wizard
            BrowserForm m_BrowserForm = null;

            try
            {
                //---------------------------------------------------
                // 1 - Make the da object
                try
                {
                    da = new DeviceAccessDT(nSchemaInstanceNumber, eClientApp.DriveTools);

                    System.Diagnostics.Trace.WriteLine("1 afterm_DeviceAccessDT = new DeviceAccessDT( nSchemaInstanceNumber , eClientApp.DriveTools );");
                }
                catch (Exception e)
                {
                    // No window handle is available in this method, so error message boxes here
                    // are shown without an owner.
                    System.Windows.Forms.MessageBox.Show(String.Format(My.Resources.GalroLiaResource.exception_DT_schema_create, nSchemaInstanceNumber, e.Message));
                    return (int)ERROR.ERROR_BROWSE_CREATE_SCHEMA;
                }

                //---------------------------------------------------
                // Browser form is created with browser-parent - DeviceAccess object
                try
                {
                    DeviceAccess daParentInWizard = da;
                    m_BrowserForm = new BrowserForm(ref daParentInWizard);
                    System.Diagnostics.Trace.WriteLine("2 m_BrowserForm = new BrowserForm( ref da );");

                }
                catch (Exception e)
                {
                    System.Windows.Forms.MessageBox.Show(String.Format(My.Resources.GalroLiaResource.exception_create_BF, e.Message));
                    return (int)ERROR.ERROR_BROWSE_CREATE_BF;
                }

                //----------------------------------------------------
                // Need this for read-only setting
                m_BrowserForm.SetDeviceAsReadOnly(bDeviceIsReadOnly);

                //----------------------------------------------------
                // Added for CIPN00412592
                m_BrowserForm.SetClientLevel(nClientInstallLevel);
                System.Diagnostics.Trace.WriteLine("3 m_BrowserForm.SetClientLevel( nClientInstallLevel );");


                // A negative result means the encoding failed and maps to
                // ERROR_BROWSE_LIST_WIZARDS. The output may then hold whatever the form wrote into
                // it.
                if (m_BrowserForm.EncodeListOfWizardsToString((int)eClientApp.DriveTools, out strEncodedListOfWizards) < 0)
                {
                    return (int)ERROR.ERROR_BROWSE_LIST_WIZARDS;
                }

            }
            catch (Exception e)
            {
                System.Windows.Forms.MessageBox.Show(String.Format(My.Resources.GalroLiaResource.exception_in_generic, "GetListOfWizards()", e.Message));
                return (int)ERROR.ERROR_BROWSE_EXCEPTION_GENERIC;

            }
            finally
            {
                // This disposes da on every exit path once it has been created, the same as in the
                // other methods.
                if (da != null)
                    ((DeviceAccess)da).Dispose();
            }


            System.Diagnostics.Trace.WriteLine("Finished GetListOfWizards(..)");
            return (int)ERROR.NONE;

        }


        /// <summary>
        /// The DevLoader calls this function when the DevLoader starts.  This gives us a chance to 
        /// load the wizard DLLs and JIT any code paths so that we can reduce our lag at the first usage.
        /// </summary>
        /// <returns>0 on success</returns>
        public int LoadWizardDLLs()
        {
            // This builds no device access and shows no UI. It only asks BrowserForm to load the
            // wizard assemblies ahead of first use. It always returns NONE, because no failure
            // from the static call is caught or mapped here.
            System.Diagnostics.Trace.WriteLine("Entered CoWizardBrowseDriveTools::LoadWizardDLLs()");

            //---------------------------------------
            // Load the wizard DLLs
            BrowserForm.LoadWizardDlls();

            System.Diagnostics.Trace.WriteLine("Finsihed CoWizardBrowseDriveTools::LoadWizardDLLs()");

            return (int)ERROR.NONE;
        }

        /// <summary>
        /// RSLogix5000 Version of ListWizards function.
        /// </summary>
        /// Note: There is only one change: ClientAPP value has been moved to 3 
        /// (eClient.RSLogix5000) instead of 2 (eClient.DriveTools)
        /// <param name="nSchemaInstanceNumber">The Schema instance number</param>
        /// <param name="nClientInstallLevel">Install level of current application</param>
        /// <param name="bDeviceIsReadOnly">True if setup is to be read-only mode</param>
        /// <param name="bLaunchIfSelected">Target COM type defined by IEDS20Wizard interface</param>
        /// <param name="strSelectedAssembly">Client pass back of selected assembly name (null if no selection made)</param>
        /// <param name="strSelectedClass">Client pass back of selected class name (null if no selecion made)</param>
        /// <param name="strSelectedDescription">Client pass back of selected wizard description</param>
        /// <param name="nWizardReturn">Enum: Client pass back of selected wizard return status</param>
        /// 		NOSELECTION,
        /// 		NOCONVERT,
        /// 		SELECTIONONLY,
        /// 		CONVERTED,
        /// 		CONVERTANDCONFIGURE,
        /// 		ERROR,
        /// 		SELECTONLYNOSUBDEVICE,
        /// 		CONVERTEDSELECTONLYNOSUBDEVICE
        ///     
        /// <returns>0 on success</returns>
        public int LgxListWizards(int nSchemaInstanceNumber,
                   int nClientInstallLevel,
                   bool bDeviceIsReadOnly,
                   bool bLaunchIfSelected,
                   out String strSelectedAssembly,
                   out String strSelectedClass,
                   out String strSelectedDescription,
                   out int nWizardReturn)
        {
            // This is the Lgx counterpart of ListWizards and also parents on the current
            // foreground window.
            return LgxListWizardsHWND(ForegroundWindow.Instance.Handle.ToInt32(),
                                  nSchemaInstanceNumber,
                                  nClientInstallLevel,
                                  bDeviceIsReadOnly,
                                  bLaunchIfSelected,
                                  out strSelectedAssembly,
                                  out strSelectedClass,
                                  out strSelectedDescription,
                                  out nWizardReturn);
        }

        /// <summary>
        /// RSLogix5000 Version of ListWizardsHWND function.
        /// Interface to present user a list of wizards to run. The user will
        /// will be allowed to select a wizard from that list. 
        /// </summary> Note:  There is only one change: ClientAPP value has been
        /// changed to eClient.RSLogix5000 (3) instead of DriveTools (2)
        /// <param name="hwnd">Integer window handle (hwnd) of the calling window</param>
        /// <param name="nSchemaInstanceNumber">The Schema instance number</param>
        /// <param name="nClientInstallLevel">Install level of current application</param>
        /// <param name="bDeviceIsReadOnly">True if setup is to be read-only mode</param>
        /// <param name="bLaunchIfSelected">If true, launches the wizard on click.
        /// If false, just selects the wizard</param>        
        /// <param name="SelectedAssembly">Client pass back of selected assembly name (null if no selection made)</param>
        /// <param name="SelectedClass">Client pass back of selected class name (null if no selecion made)</param>
        /// <param name="Description">Client pass back of selected wizard description</param>
        /// <param name="WizardReturn">Enum: Client pass back of selected wizard return status</param>
        /// 		NOSELECTION,
        /// 		NOCONVERT,
        /// 		SELECTIONONLY,
        /// 		CONVERTED,
        /// 		CONVERTANDCONFIGURE,
        /// 		ERROR,
        /// 		SELECTONLYNOSUBDEVICE,
        /// 		CONVERTEDSELECTONLYNOSUBDEVICE
        ///     
        /// <returns>0 on success</returns>
        public int LgxListWizardsHWND(int hwnd,
                                    int nSchemaInstanceNumber,
                                    int nClientInstallLevel,
                                    bool bDeviceIsReadOnly,
                                    bool bLaunchIfSelected,
                                    out String strSelectedAssembly,
                                    out String strSelectedClass,
                                    out String strSelectedDescription,
                                    out int nWizardReturn)
        {
            // This follows ListWizardsHWND step for step. The difference is that the
            // DeviceAccessDT is built with eClientApp.RSLogix5000.
            System.Diagnostics.Trace.WriteLine("Entered LgxListWizardsHWND(  , hwnd = "
            + hwnd + ", int nSchemaInstanceNumber,int nClientInstallLevel,bool bDeviceIsReadOnly,bool bLaunchIfSelected,out string strSelectedAssembly,out string strSelectedClass,out string strSelectedDescription,out int nWizardReturn);");
            System.Diagnostics.Trace.WriteLine("nSchemaInstanceNumber = " + nSchemaInstanceNumber.ToString()
                                             + ",nClientInstallLevel =" + nClientInstallLevel
                                             + ",bDeviceIsReadOnly =" + bDeviceIsReadOnly
                                             + ",bLaunchIfSelected =" + bLaunchIfSelected);

            // The DeviceAccess object
            strSelectedAssembly = "";
            strSelectedClass = "";
            strSelectedDescription = "";
            // The out values are preset before the try, so every error return yields empty strings
            // and NOSELECTION.
            nWizardReturn = (int)UIMessageSel.NOSELECTION;

            DeviceAccessDT da = null;
            BrowserForm m_BrowserForm = null;

            try
            {
                //---------------------------------------------------
                // 1 - Make the da object
                //
                // The DeviceAccessDT class takes the target schema instance number and the ClientAPP
                // The DeviceAccessDT class is from RADrvAPIDT
                //
                try
                {
                    // This is the only step in the method that uses the RSLogix5000 client value.
                    // The form calls below are passed eClientApp.DriveTools.
                    da = new DeviceAccessDT(nSchemaInstanceNumber, eClientApp.RSLogix5000);

                }
                catch (Exception e)
                {
                    System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd), String.Format(My.Resources.GalroLiaResource.exception_DT_schema_create, nSchemaInstanceNumber, e.Message));
                    return (int)ERROR.ERROR_BROWSE_CREATE_SCHEMA;
                }

                //---------------------------------------------------
                // Browser form is created with browser-parent - DeviceAccess object
                //
                try
                {
                    // This is the same ref-local pattern as above, so da stays the reference that
                    // gets disposed.
                    DeviceAccess daParentInWizard = da;
                    m_BrowserForm = new BrowserForm(ref daParentInWizard);

                }
                catch (Exception e)
                {
                    System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd), String.Format(My.Resources.GalroLiaResource.exception_create_BF, e.Message));
                    return (int)ERROR.ERROR_BROWSE_CREATE_BF;
                }

                //----------------------------------------------------
                // Need this for read-only setting
                m_BrowserForm.SetDeviceAsReadOnly(bDeviceIsReadOnly);

                //----------------------------------------------------
                // Added for CIPN00412592
                m_BrowserForm.SetClientLevel(nClientInstallLevel);

                //----------------------------------------------------
                //
                // ListWizards 
                // bLaunchIfSelected - Boolean - If true, launches the wizard on click. If false, just selects the wizard
                //
                if (m_BrowserForm.ListWizardsHWND(hwnd, (int)eClientApp.DriveTools, bLaunchIfSelected, out nWizardReturn) < 0)
                {
                    return (int)ERROR.ERROR_BROWSE_LIST_WIZARDS;
                }
                else
                {
                    //----------------------------------------------------
                    // Get the selection results
                    if (nWizardReturn != 1)
                    {
                        return (int)ERROR.NONE;
                    }
                    else
                    {
                        strSelectedAssembly = m_BrowserForm.SelectedWizard.Assembly;
                        strSelectedClass = m_BrowserForm.SelectedWizard.Class;
                        strSelectedDescription = m_BrowserForm.SelectedWizard.Description;
                    }
                }
            }
            catch (Exception e)
            {
                // Unlike the other handlers in this method, this generic message box has no owner
                // window.
                System.Windows.Forms.MessageBox.Show(String.Format(My.Resources.GalroLiaResource.exception_in_generic, "ListWizards()", e.Message));
                return (int)ERROR.ERROR_BROWSE_EXCEPTION_GENERIC;
            }
            finally
            {
                // This disposes da on every path after it has been created.
                if (da != null)
                    ((DeviceAccess)da).Dispose();
            }


            System.Diagnostics.Trace.WriteLine("Finished LgxListWizardsHWND(..)");
            return (int)ERROR.NONE;

        }

        /// <summary>
        /// RSLogix5000 Version of LaunchWizard function.
        /// </summary>		
        /// <param name="nSchemaInstanceNumber">Target Schema instance number</param>
        /// <param name="strAssembly">Name of the assembly (e.g. MyAssembly.dll) from which to load the target wizard</param>
        /// <param name="strClass">Name of the class (e.g. MyNamespace.Conversion.MyConversionWizardClass) containing the target wizard</param>
        /// <param name="bDeviceIsReadOnly">True if device should reload in read-only mode</param>		
        /// <param name="nWizardReturn">Enum: Client pass back of selected wizard return status</param>
        ///     UIMessageSel.NOSELECTION - 0
        /// 	UIMessageSel.NOCONVERT (no longer used) - 1
        /// 	UIMessageSel.SELECTIONONLY - 2
        /// 	UIMessageSel.CONVERTED - 3
        /// 	UIMessageSel.CONVERTANDCONFIGURE - 4
        /// 	public int LaunchWizard( int nSchemaInstanceNumber , string strAssembly , string strClass , bool bDeviceIsReadOnly , out int nWizardReturn )
        /// <returns>0 on success</returns>
        public int LgxLaunchWizard(int nSchemaInstanceNumber,
                    String strAssembly,
                    String strClass,
                    bool bDeviceIsReadOnly,
                    out int nWizardReturn)
        {
            // This is the Lgx counterpart of LaunchWizard, parented on the foreground window.
            return LgxLaunchWizardHWND(ForegroundWindow.Instance.Handle.ToInt32(),
                                  nSchemaInstanceNumber,
                                  strAssembly,
                                  strClass,
                                  bDeviceIsReadOnly,
                                  out nWizardReturn);

        }


        /// <summary>
        /// RSLogix5000 Version of LaunchWizardHWND function.
        /// </summary>
        /// <param name="nSchemaInstanceNumber">Target Schema instance number</param>
        /// <param name="hwnd">Handle (hwnd) to window that will serve as parent of launched wizard</param>
        /// <param name="strAssembly">Name of assembly (e.g. MyAssembly.dll) from which to target wizard is loaded</param>
        /// <param name="strClass">Name of the class (e.g. MyNamespace.Conversion.MyConversionWizardClass) containing the target wizard</param>
        /// <param name="bDeviceIsReadOnly">True if the device should reload in read-only mode</param>
        /// <param name="nWizardReturn">Enum: Client pass back of selected wizard return status</param>
        ///     UIMessageSel.NOSELECTION - 0
        /// 	UIMessageSel.NOCONVERT (no longer used) - 1
        /// 	UIMessageSel.SELECTIONONLY - 2
        /// 	UIMessageSel.CONVERTED - 3
        /// 	UIMessageSel.CONVERTANDCONFIGURE - 4
        /// 	public int LaunchWizardHWND ( int hwnd ,  int nSchemaInstanceNumber , string strAssembly , string strClass , bool bDeviceIsReadOnly , out int nWizardReturn )
        /// <returns>0 on success</returns>
        public int LgxLaunchWizardHWND(int hwnd,
                                    int nSchemaInstanceNumber,
                                    String strAssembly,
                                    String strClass,
                                    bool bDeviceIsReadOnly,
                                    out int nWizardReturn)
        {
            // This follows LaunchWizardHWND, with the device access built for
            // eClientApp.RSLogix5000. It returns the same -3, -4 and -5 codes at the same failure
            // points.
            System.Diagnostics.Trace.WriteLine("Entered LgxLaunchWizardHWND( , hwnd = " + hwnd + ", int nSchemaInstanceNumber= "
                        + nSchemaInstanceNumber.ToString()
                      + ",string strAssembly = " + strAssembly
                      + ",string strClass = " + strClass
                      + ",bool bDeviceIsReadOnly = " + bDeviceIsReadOnly.ToString()
                      + ",out int nWizardReturn): ");

            // nWizardReturn stays NOSELECTION unless the modal launch returns normally.
            nWizardReturn = (int)UIMessageSel.NOSELECTION;


            //----------------------------------------------------
            // The DeviceAccess object

            DeviceAccessDT da = null;

            //----------------------------------------------------
            // This window will parent the launched wizard
            BrowserForm m_BrowserForm = null;


            try
            {
                //----------------------------------------------------
                // 1 - Make the da object

                try
                {
                    // The device access is created for the RSLogix5000 client.
                    da = new DeviceAccessDT(nSchemaInstanceNumber, eClientApp.RSLogix5000);
                }
                catch (Exception e)
                {
                    System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                        String.Format(My.Resources.GalroLiaResource.exception_DT_schema_create, nSchemaInstanceNumber, e.Message));
                    return (int)ERROR.ERROR_BROWSE_CREATE_SCHEMA;
                }


                // Any exception in this block, whichever step raised it, is reported as
                // ERROR_BROWSE_CREATE_BF.
                try
                {
                    //-----------------------------
                    // Check to see if we can make a schema

                    if (da == null)
                    {
                        System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                            My.Resources.GalroLiaResource.fail_make_DA
                            + System.Environment.NewLine + System.Environment.NewLine
                            + My.Resources.GalroLiaResource.aborting_wizard,
                            My.Resources.GalroLiaResource.launch_wizard_error,
                            MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return (int)ERROR.ERROR_BROWSE_NULL_DA;
                    }

                    // The form gets its own reference variable through ref, leaving da unchanged
                    // for disposal.
                    DeviceAccess daParentInWizard = da;

                    if (daParentInWizard == null)
                    {
                        System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                                 My.Resources.GalroLiaResource.fail_cast_DT_DA
                                 + System.Environment.NewLine + System.Environment.NewLine
                                 + My.Resources.GalroLiaResource.aborting_wizard,
                                  My.Resources.GalroLiaResource.launch_wizard_error, MessageBoxButtons.OK, MessageBoxIcon.Error);

                        return (int)ERROR.ERROR_BROWSE_NULL_DA_FOR_WIZARD;
                    }

                    if (da == null)
                    {

                        System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                            My.Resources.GalroLiaResource.fail_cast_object
                            + System.Environment.NewLine + System.Environment.NewLine
                            + My.Resources.GalroLiaResource.aborting_wizard,
                            My.Resources.GalroLiaResource.launch_wizard_error, MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return (int)ERROR.ERROR_BROWSE_NULL_CAST_TO_DA;
                    }


                    //-----------------------------
                    // Launch the target wizard with win handle ( hwnd )

                    m_BrowserForm = new BrowserForm(ref daParentInWizard);


                    //-----------------------------
                    // Check to see if we really created the browser form

                    if (m_BrowserForm == null)
                    {

                        System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                              My.Resources.GalroLiaResource.fail_create_browser +
                                      System.Environment.NewLine + System.Environment.NewLine +
                                      My.Resources.GalroLiaResource.aborting_wizard,
                                      My.Resources.GalroLiaResource.launch_wizard_error, MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return (int)ERROR.ERROR_BROWSE_NULL_BF;
                    }
                }
                catch (Exception e)
                {
                    System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                            String.Format(My.Resources.GalroLiaResource.exception_create_BF +
                                        System.Environment.NewLine + System.Environment.NewLine +
                                        My.Resources.GalroLiaResource.aborting_wizard, e.Message),
                                        My.Resources.GalroLiaResource.launch_wizard_error, MessageBoxButtons.OK, MessageBoxIcon.Error);

                    return (int)ERROR.ERROR_BROWSE_CREATE_BF;

                }

                //-----------------------------
                // Set read-only (if applicable)
                try
                {
                    // A read-only setup failure returns ERROR_BROWSE_SETRO and shows the flag and
                    // the full exception text.
                    m_BrowserForm.SetDeviceAsReadOnly(bDeviceIsReadOnly);
                }
                catch (Exception e)
                {
                    System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                           String.Format(My.Resources.GalroLiaResource.fail_pass_read_only +
                                       System.Environment.NewLine + System.Environment.NewLine +
                                       My.Resources.GalroLiaResource.aborting_wizard,
                                       bDeviceIsReadOnly, e.ToString()),
                                       My.Resources.GalroLiaResource.launch_wizard_error, MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return (int)ERROR.ERROR_BROWSE_SETRO;
                }


                //-------------------------------
                // Now run the assembly and pass in the ModalParent

                try
                {
                    // The trace is flushed before and after the modal call, so the entry reaches
                    // the listeners before the wizard blocks this thread.
                    System.Diagnostics.Trace.WriteLine("--> Calling LaunchModalFormHWND()");
                    System.Diagnostics.Trace.Flush();
                    // A result greater than zero is the launch failure here, mapped to -3. Zero or
                    // a negative result goes on to NONE.
                    if (m_BrowserForm.LaunchModalFormHWND(hwnd, strAssembly, strClass, out nWizardReturn) > 0)
                    {
                        return -3;
                    }
                    System.Diagnostics.Trace.WriteLine("<-- Returned From LaunchModalFormHWND()");
                    System.Diagnostics.Trace.Flush();
                }
                catch (Exception e)
                {
                    System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                                                 String.Format(My.Resources.GalroLiaResource.exception_LaunchModalForm +
                                                 System.Environment.NewLine + System.Environment.NewLine +
                                                 My.Resources.GalroLiaResource.aborting_wizard,
                                                 strAssembly, strClass, e.Message),
                                                  My.Resources.GalroLiaResource.launch_wizard_error,
                                                  MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return -4;
                }
            }
            catch (Exception e)
            {
                // The generic launch failure returns -5. The message text names "ListWizards()".
                System.Windows.Forms.MessageBox.Show(
                    new WindowWrapper(hwnd),
                    String.Format(My.Resources.GalroLiaResource.exception_in_generic, "ListWizards()", e.Message));
                return -5;
            }
            finally
            {
                // da is disposed only after the modal wizard has returned or the launch has
                // failed.
                if (da != null)
                    ((DeviceAccess)da).Dispose();
            }

            System.Diagnostics.Trace.WriteLine("finished LgxLaunchWizardHWND()");
            return (int)ERROR.NONE;

        }


        /// <summary>
        /// This is called during initialization by RSLogix5000 to initialize the enxoded 
        /// list of wizards in a speciifc language
        /// </summary>
        /// <param name="nSchemaInstanceNumber">Target Schema instance number</param>
        /// <param name="nClientInstallLevel">Install level of current application</param>
        /// <param name="bDeviceIsReadOnly">True if setup is to be read-only mode</param>
        /// <param name="strEncodedListOfWizards">Will be set to encoded list of wizards</param>
        public int LgxGetListOfWizards(int nSchemaInstanceNumber,
                                    int nClientInstallLevel,
                                    bool bDeviceIsReadOnly,
                                    out String strEncodedListOfWizards)
        {

            System.Diagnostics.Trace.WriteLine("Entered LgxGetListOfWizards(int nSchemaInstanceNumber,int nClientInstallLevel,bool bDeviceIsReadOnly,out string strEncodedListOfWizards)");
            System.Diagnostics.Trace.WriteLine("LgxGetListOfWizards(\tint nSchemaInstanceNumber = "
                + nSchemaInstanceNumber
                + ",nClientInstallLevel = " + nClientInstallLevel.ToString()
                + ",bDeviceIsReadOnly =" + bDeviceIsReadOnly.ToString());
            // The output is preset to "", so every early return hands back an empty string.
            strEncodedListOfWizards = "";

            //----------------------------------------------------
            // The DeviceAccess object

            DeviceAccessDT da = null;

            //----------------------------------------------------
            // This window will parent the launched wizard
            BrowserForm m_BrowserForm = null;

            try
            {
                //---------------------------------------------------
                // 1 - Make the da object
                try
                {
                    da = new DeviceAccessDT(nSchemaInstanceNumber, eClientApp.RSLogix5000);
                }
                catch (Exception e)
                {
                    // There is no window handle in this method, so these message boxes have no
                    // owner.
                    System.Windows.Forms.MessageBox.Show(string.Format(My.Resources.GalroLiaResource.exception_DT_schema_create, nSchemaInstanceNumber, e.Message));
                    return (int)ERROR.ERROR_BROWSE_CREATE_SCHEMA;
                }

                //---------------------------------------------------
                // Browser form is created with browser-parent - DeviceAccess object
                try
                {
                    DeviceAccess daParentInWizard = da;
                    m_BrowserForm = new BrowserForm(ref daParentInWizard);
                }
                catch (Exception e)
                {
                    System.Windows.Forms.MessageBox.Show(String.Format(My.Resources.GalroLiaResource.exception_create_BF, e.Message));
                    return (int)ERROR.ERROR_BROWSE_CREATE_BF;
                }

                //----------------------------------------------------
                // Need this for read-only setting
                m_BrowserForm.SetDeviceAsReadOnly(bDeviceIsReadOnly);

                //----------------------------------------------------
                // Added for CIPN00412592
                m_BrowserForm.SetClientLevel(nClientInstallLevel);

                // A negative result from the form maps to ERROR_BROWSE_LIST_WIZARDS.
                if (m_BrowserForm.EncodeListOfWizardsToString((int)eClientApp.DriveTools, out strEncodedListOfWizards) < 0)
                {
                    return (int)ERROR.ERROR_BROWSE_LIST_WIZARDS;
                }

            }
            catch (Exception e)
            {
                System.Windows.Forms.MessageBox.Show(String.Format(My.Resources.GalroLiaResource.exception_in_generic, "GetListOfWizards()", e.Message));
                return (int)ERROR.ERROR_BROWSE_EXCEPTION_GENERIC;

            }
            finally
            {
                // This disposes da on every exit path once it has been created.
                if (da != null)
                    ((DeviceAccess)da).Dispose();
            }


            System.Diagnostics.Trace.WriteLine("Finished LgxGetListOfWizards(int nSchemaInstanceNumber,int nClientInstallLevel,bool bDeviceIsReadOnly,out string strEncodedListOfWizards)");
            return (int)ERROR.NONE;
        }


        /// <summary>
        /// This sets the calling thread's UI culture from a Windows LCID, so resources loaded on
        /// that thread afterwards use that language. Even when the culture is applied, the method
        /// still returns ERROR_NOT_IMPLEMENTED.
        /// </summary>
        public int SetWizardLCID(int nLCID)
        {
            System.Diagnostics.Trace.WriteLine("Entered SetWizardLCID(int nLCID)");
            System.Diagnostics.Trace.WriteLine("LCID = " + nLCID.ToString());

            try
            {
                // An LCID that does not map to a culture makes this constructor throw. The catch
                // below then rethrows it as NotImplementedException to the COM caller, instead of
                // returning a status code.
                System.Globalization.CultureInfo culture = new System.Globalization.CultureInfo((int)nLCID);
                // CreateSpecificCulture turns a neutral culture into a specific one. For example,
                // the neutral "en" from LCID 9 becomes "en-US". A specific culture is needed for
                // formatting as well as resource lookup.
                culture = System.Globalization.CultureInfo.CreateSpecificCulture(culture.Name);

                // Only the UI culture of the current thread changes. CurrentCulture, which
                // controls number and date formatting, stays as it was.
                Thread.CurrentThread.CurrentUICulture = culture;
            }
            catch (Exception excp)
            {
                throw new NotImplementedException(excp.ToString());
            }

            Debug.WriteLine("Not implemented");
            return (int)ERROR.ERROR_NOT_IMPLEMENTED;
        }

        /// <summary>
        /// This is the language-aware list entry point. It takes a separate display schema instance
        /// and an explicit client application number, and parents on the foreground window.
        /// </summary>
        public int ListWizardsLang(int nSchemaInstanceNumber,
                       int nDisplaySchemaInstanceNumber,
                       int nClientInstallLevel,
                       int nClientApp,
                       bool bDeviceIsReadOnly,
                       bool bLaunchIfSelected,
                       out String strSelectedAssembly,
                       out String strSelectedClass,
                       out String strSelectedDescription,
                       out int nWizardReturn)
        {
            return ListWizardsLangHWND(ForegroundWindow.Instance.Handle.ToInt32(),
                                       nSchemaInstanceNumber,
                                       nDisplaySchemaInstanceNumber,
                                       nClientInstallLevel,
                                       nClientApp,
                                       bDeviceIsReadOnly,
                                       bLaunchIfSelected,
                                       out strSelectedAssembly,
                                       out strSelectedClass,
                                       out strSelectedDescription,
                                       out nWizardReturn);
        }

        /// <summary>
        /// This follows ListWizardsHWND, but builds DeviceAccessDT with both the schema and the
        /// display schema instance numbers. The client is chosen from nClientApp.
        /// </summary>
        public int ListWizardsLangHWND(int hwnd,
                                   int nSchemaInstanceNumber,
                                   int nDisplaySchemaInstanceNumber,
                                   int nClientInstallLevel,
                                   int nClientApp,
                                   bool bDeviceIsReadOnly,
                                   bool bLaunchIfSelected,
                                   out String strSelectedAssembly,
                                   out String strSelectedClass,
                                   out String strSelectedDescription,
                                   out int nWizardReturn)
        {
            System.Diagnostics.Trace.WriteLine("entered ListWizardsLangHWND( , hwnd = " +
              hwnd + ", int nSchemaInstanceNumber,int nClientInstallLevel,bool bDeviceIsReadOnly,bool bLaunchIfSelected,out string strSelectedAssembly,out string strSelectedClass,out string strSelectedDescription,out int nWizardReturn): " +
              nSchemaInstanceNumber.ToString() + ", " +
              nClientInstallLevel.ToString() + ", " +
              nClientApp.ToString() + ", " +
              bDeviceIsReadOnly.ToString() + ", " +
              bLaunchIfSelected.ToString());

            // The DeviceAccess object
            strSelectedAssembly = "";
            strSelectedClass = "";
            strSelectedDescription = "";
            // The out values are preset before the try, so every error return yields empty strings
            // and NOSELECTION.
            nWizardReturn = (int)UIMessageSel.NOSELECTION;

            DeviceAccessDT da = null;
            BrowserForm m_BrowserForm = null;

            try
            {
                //---------------------------------------------------
                // 1 - Make the da object
                //
                // The DeviceAccessDT class takes the target schema instance number and the ClientAPP
                // The DeviceAccessDT class is from RADrvAPIDT
                //
                try
                {
                    // Only nClientApp == 2 selects DriveTools. Any other value, such as 3, 0 or
                    // -1, selects RSLogix5000. The form below is still asked to list wizards for
                    // DriveTools.
                    da = new DeviceAccessDT(nSchemaInstanceNumber,
                                     nDisplaySchemaInstanceNumber,
                                     (nClientApp == 2) ? eClientApp.DriveTools : eClientApp.RSLogix5000);
                }
                catch (Exception e)
                {
                    // The error message reports only nSchemaInstanceNumber, not the display schema
                    // number.
                    System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                                             String.Format(My.Resources.GalroLiaResource.exception_DT_schema_create,
                                                           nSchemaInstanceNumber,
                                                           e.Message));
                    return (int)ERROR.ERROR_BROWSE_CREATE_SCHEMA;
                }

                //---------------------------------------------------
                // Browser form is created with browser-parent - DeviceAccess object
                //
                try
                {
                    // This is the same ref-local pattern, so da is kept for disposal.
                    DeviceAccess daParentInWizard = da;
                    m_BrowserForm = new BrowserForm(ref daParentInWizard);

                }
                catch (Exception e)
                {
                    System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                      String.Format(My.Resources.GalroLiaResource.exception_create_BF, e.Message));

                    return (int)ERROR.ERROR_BROWSE_CREATE_BF;
                }

                //----------------------------------------------------
                // Need this for read-only setting
                m_BrowserForm.SetDeviceAsReadOnly(bDeviceIsReadOnly);

                //----------------------------------------------------
                // Added for CIPN00412592
                m_BrowserForm.SetClientLevel(nClientInstallLevel);

                //----------------------------------------------------
                //
                // ListWizards 
                // bLaunchIfSelected - Boolean - If true, launches the wizard on click. If false, just selects the wizard
                //
                if (m_BrowserForm.ListWizardsHWND(hwnd, (int)eClientApp.DriveTools, bLaunchIfSelected, out nWizardReturn) < 0)
                {
                    return (int)ERROR.ERROR_BROWSE_LIST_WIZARDS;
                }
                else
                {
                    //----------------------------------------------------
                    // Get the selection results
                    if (nWizardReturn != 1)
                    {
                        return (int)ERROR.NONE;
                    }
                    else
                    {
                        strSelectedAssembly = m_BrowserForm.SelectedWizard.Assembly;
                        strSelectedClass = m_BrowserForm.SelectedWizard.Class;
                        strSelectedDescription = m_BrowserForm.SelectedWizard.Description;
                    }
                }
            }
            catch (Exception e)
            {
                System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                          String.Format(My.Resources.GalroLiaResource.exception_in_generic, "ListWizardsLang()", e.Message));
                return (int)ERROR.ERROR_BROWSE_EXCEPTION_GENERIC;
            }
            finally
            {
                // da is disposed on every exit path once it has been created.
                if (da != null)
                    ((DeviceAccess)da).Dispose();
            }
            return (int)ERROR.NONE;
        }

        /// <summary>
        /// This is the language-aware launch entry point, parented on the foreground window.
        /// </summary>
        public int LaunchWizardLang(int nSchemaInstanceNumber,
                            int nDisplaySchemaInstanceNumber,
                            int nClientApp,
                            String strAssembly,
                            String strClass,
                            bool bDeviceIsReadOnly,
                            out int nWizardReturn)
        {

            return LaunchWizardLangHWND(ForegroundWindow.Instance.Handle.ToInt32(),
                                  nSchemaInstanceNumber,
                                  nDisplaySchemaInstanceNumber,
                                  nClientApp,
                                  strAssembly,
                                  strClass,
                                  bDeviceIsReadOnly,
                                  out nWizardReturn);
        }

        /// <summary>
        /// This follows LaunchWizardHWND, with the schema, display schema and client mapping of
        /// ListWizardsLangHWND. Its return codes are the same: -3 for a positive launch result, -4
        /// when the launch throws, and -5 for any other exception.
        /// </summary>
        public int LaunchWizardLangHWND(int hwnd,
                           int nSchemaInstanceNumber,
                           int nDisplaySchemaInstanceNumber,
                           int nClientApp,
                           String strAssembly,
                           String strClass,
                           bool bDeviceIsReadOnly,
                           out int nWizardReturn)
        {
            System.Diagnostics.Trace.WriteLine("Entered CowizardBrowseDriveTools::LaunchWizardLangHWND(" +
                                               ", hwnd = " + hwnd +
                                               ", nSchemaInstanceNumber = " + nSchemaInstanceNumber +
                                               ", nDisplaySchemaInstanceNumber = " + nDisplaySchemaInstanceNumber +
                                               ", nClientApp = " + nClientApp +
                                               ", strAssembly = " + strAssembly +
                                               ", strClass = " + strClass +
                                               ", bDeviceIsReadOnly = " + bDeviceIsReadOnly +
                                               ")");

            // nWizardReturn stays NOSELECTION unless the modal launch returns normally.
            nWizardReturn = (int)UIMessageSel.NOSELECTION;


            //----------------------------------------------------
            // The DeviceAccess object

            DeviceAccessDT da = null;

            //----------------------------------------------------
            // This window will parent the launched wizard
            BrowserForm m_BrowserForm = null;


            try
            {
                //----------------------------------------------------
                // 1 - Make the da object

                try
                {
                    // nClientApp == 2 selects DriveTools, and every other value selects
                    // RSLogix5000.
                    da = new DeviceAccessDT(nSchemaInstanceNumber, nDisplaySchemaInstanceNumber, (nClientApp == 2) ? eClientApp.DriveTools : eClientApp.RSLogix5000);
                }
                catch (Exception e)
                {
                    System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                        String.Format(My.Resources.GalroLiaResource.exception_DT_schema_create, nSchemaInstanceNumber, e.Message));
                    return (int)ERROR.ERROR_BROWSE_CREATE_SCHEMA;
                }


                // Any exception in this block is reported as ERROR_BROWSE_CREATE_BF.
                try
                {
                    //-----------------------------
                    // Check to see if we can make a schema

                    if (da == null)
                    {
                        System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                                      My.Resources.GalroLiaResource.fail_make_DA
                                    + System.Environment.NewLine + System.Environment.NewLine
                                    + My.Resources.GalroLiaResource.aborting_wizard,
                                     My.Resources.GalroLiaResource.launch_wizard_error, MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return (int)ERROR.ERROR_BROWSE_NULL_DA;
                    }

                    // The form gets its own reference variable through ref, leaving da unchanged
                    // for disposal.
                    DeviceAccess daParentInWizard = da;

                    if (daParentInWizard == null)
                    {
                        System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                                    My.Resources.GalroLiaResource.fail_cast_DT_DA
                                    + System.Environment.NewLine + System.Environment.NewLine
                                    + My.Resources.GalroLiaResource.aborting_wizard,
                                     My.Resources.GalroLiaResource.launch_wizard_error, MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return (int)ERROR.ERROR_BROWSE_NULL_DA_FOR_WIZARD;
                    }

                    if (da == null)
                    {
                        System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd), My.Resources.GalroLiaResource.fail_cast_object
                                                  + System.Environment.NewLine + System.Environment.NewLine
                                                  + My.Resources.GalroLiaResource.aborting_wizard,
                                                   My.Resources.GalroLiaResource.launch_wizard_error,
                                                   MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return (int)ERROR.ERROR_BROWSE_NULL_CAST_TO_DA;
                    }


                    //-----------------------------
                    // Launch the target wizard with win handle ( hwnd )

                    m_BrowserForm = new BrowserForm(ref daParentInWizard);


                    //-----------------------------
                    // Check to see if we really created the browser form

                    if (m_BrowserForm == null)
                    {
                        System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                            My.Resources.GalroLiaResource.fail_create_browser +
                                    System.Environment.NewLine + System.Environment.NewLine +
                                    My.Resources.GalroLiaResource.aborting_wizard,
                                    My.Resources.GalroLiaResource.launch_wizard_error, MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return (int)ERROR.ERROR_BROWSE_NULL_BF;
                    }
                }
                catch (Exception e)
                {
                    System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                        String.Format(My.Resources.GalroLiaResource.exception_create_BF +
                                    System.Environment.NewLine + System.Environment.NewLine +
                                    My.Resources.GalroLiaResource.aborting_wizard, e.Message),
                                    My.Resources.GalroLiaResource.launch_wizard_error, MessageBoxButtons.OK, MessageBoxIcon.Error);

                    return (int)ERROR.ERROR_BROWSE_CREATE_BF;

                }

                //-----------------------------
                // Set read-only (if applicable)
                try
                {
                    // A read-only setup failure returns ERROR_BROWSE_SETRO. Here the message uses
                    // the Error icon, not Hand as in the other launch methods.
                    m_BrowserForm.SetDeviceAsReadOnly(bDeviceIsReadOnly);
                }
                catch (Exception e)
                {
                    System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                        String.Format(My.Resources.GalroLiaResource.fail_pass_read_only +
                                    System.Environment.NewLine + System.Environment.NewLine +
                                    My.Resources.GalroLiaResource.aborting_wizard,
                                    bDeviceIsReadOnly, e.ToString()),
                                    My.Resources.GalroLiaResource.launch_wizard_error, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return (int)ERROR.ERROR_BROWSE_SETRO;
                }


                //-------------------------------
                // Now run the assembly and pass in the ModalParent

                try
                {
                    // A result greater than zero is the launch failure here and returns -3. This
                    // method shows no message box for that case.
                    if (m_BrowserForm.LaunchModalFormHWND(hwnd, strAssembly, strClass, out nWizardReturn) > 0)
                    {
                        return -3;
                    }
                }
                catch (Exception e)
                {
                    System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                                             String.Format(My.Resources.GalroLiaResource.exception_LaunchModalForm +
                                             System.Environment.NewLine + System.Environment.NewLine +
                                             My.Resources.GalroLiaResource.aborting_wizard,
                                             strAssembly, strClass, e.Message), My.Resources.GalroLiaResource.launch_wizard_error,
                                              MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return -4;
                }
            }
            catch (Exception e)
            {
                System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                          String.Format(My.Resources.GalroLiaResource.exception_in_generic, "ListWizards()", e.Message));
                return -5;
            }
            finally
            {
                // da is disposed only after the modal wizard has returned or the launch has
                // failed.
                if (da != null)
                    ((DeviceAccess)da).Dispose();
            }

            // The final nWizardReturn is traced on the success path only, so error returns do not
            // appear in this log line.
            Trace.WriteLine("Finished CowizardBrowseDriveTools::LaunchWizardLangHWND( nWizardReturn = " + nWizardReturn + ");");
            return (int)ERROR.NONE;

        }


    }
}
