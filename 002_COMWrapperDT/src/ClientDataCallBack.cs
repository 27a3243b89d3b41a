/*
 * Wraps a set of COM objects that report parameter, device-status, link and lost-control updates
 * for devices on numbered ports, each port mapped to a schema number. The constructor builds the
 * port/schema maps and a hidden window control. ConnectToCallBack_StartDA then gives the native
 * side that control's handle and a pointer to the static OnAsyncUpdate. That callback uses the
 * handle to find its instance, copies the native records and posts events to the control's thread
 * with BeginInvoke. Subscription requests are sent as strings of 16-bit characters, and two flags
 * share one unsolicited request for the host schema.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Text;
using System.Runtime.InteropServices;

using System.Windows.Forms;

using ZenmeTro;
using Interop.RADrvClientDataCallBackLib;
using Interop.RADrvDBMgr;

namespace COMWrapperDT
{
    public class ClientDataCallBack : IDisposable 
    {
        /// <summary>
        /// Values of the nMsgID argument of OnAsyncUpdate; only the parameter, diagnostic,
        /// virtual-parameter, link and lost-control members are acted on there, and the rest are
        /// ignored.
        /// </summary>
        public enum UpdateTypes
        {
            UD_PARAM			=1, 
            UD_LINK				=2, 
            UD_COMMENT			=3, 
            UD_ALIAS			=4, 
            UD_UPLOAD			=5, 
            UD_REFRESH_ALL		=6, 
            UD_REFRESH_MIN_MAX	=7, 
            UD_OBJECT_DELETED	=8, 
            UD_USER_TEXT		=9, 
            UD_DIAGNOSTIC_ITEM	=10,
            UD_REFRESH_ALL_DI	=11, 
            UD_REFRESH_MIN_MAX_DI=12, 
            UD_NODE_REFRESHED	=13, 
            UD_FLASHING_DEVICE	=14, 
            UD_END_FLASHING_DEVICE=15, 
            UD_PARAM_DOWNLOAD_FLAG=17, 
            UD_LOST_CONTROL		=18, 
            UD_PROCESS_DISPLAY	=19,
            UD_LANGUAGE_CHANGED	=20,
            UD_VIRTUAL_PARAM	=21,
            UD_VIRTUAL_COMMENT	=22,
            UD_VIRTUAL_ALIAS	=23,
            UD_REFRESH_ALL_VIRTUAL=24,
            UD_REFRESH_MIN_MAX_VIRTUAL=25,
            UD_VIRTUAL_USER_TEXT=26
        }

        /// <summary>
        /// Values of the nEventType argument; only the unsolicited value is tested, to drop updates
        /// when UpdatePriority is AtRate.
        /// </summary>
        public enum DataChangeTypes
        {
            _DATA_CHANGE_UNSOLICITED=1,
            _DATA_CHANGE_SOLICITED=2
        }

        /// <summary>
        /// Sequential layout of one native record; OnAsyncUpdate reads nParameters of these back to
        /// back, and PtrToStructure turns the two wide-string pointers into managed strings.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        public struct SAsyncParameterInfo
        {
            [MarshalAs(UnmanagedType.U4)]
            public int nParamNumber;
            [MarshalAs(UnmanagedType.I4)]
            public int nParamRawValue;
            [MarshalAs(UnmanagedType.U4)]
            public int nParamLink;
            [MarshalAs(UnmanagedType.LPWStr)]
            public String ParamEngValue;
            [MarshalAs(UnmanagedType.LPWStr)]
            public String ParamRawValueAsText;
        };
  
        /// <summary>
        /// Subscriber delegates; each is posted with BeginInvoke on the thread that owns
        /// m_CallBack_Locator, with this instance as sender.
        /// </summary>
        public Parameters_ValIDEventHandler ParameterUpdate;
        public StatusFeedbackEventHandler StatusUpdate_Partial;
        public System.EventHandler LostControlUpdate;
        public System.EventHandler<LinkEventArgs> LinkUpdate;

        /// <summary>
        /// Port-to-schema map from the caller; m_PortsForSchemas is its reverse and is used to turn
        /// callback schema numbers back into ports.
        /// </summary>
        protected Dictionary<int, int> m_SchemasForPorts;
        protected Dictionary<int, int> m_PortsForSchemas;

        /// <summary>
        /// Managed signature the native side calls; nMyParam carries the window handle given in
        /// Advise.
        /// </summary>
        protected delegate void CallBack([In]  int nEventType, [In]  int nSchemaInstanceNumber, [In]  int nMsgID, [In]  int lUpdateRate, [In]  int nMyParam, [In]  int nParameters, [In]IntPtr pstructParamInfo);

        /// <summary>
        /// Contains the delegate pointer which is passed to the native code.
        /// If this is not intialized, this delegate object would be collected
        /// by the garabage collector and the native code would be left with an
        /// invalid delegate pointer which would be fatal if called.
        /// </summary>
        protected static CallBack m_CallBack = new CallBack(OnAsyncUpdate);

        /// <summary>
        /// Hidden control whose handle serves as the cookie passed to Advise, letting the static
        /// callback find this instance and post to its thread.
        /// </summary>
        protected CallBackControl m_CallBack_Locator;

        private IRADriveClientDataCallBack m_CDCallback;
        private IRADriveControlWithGenericStreamAccess m_ControlWGSA;
        private IRADriveControlBarInfo m_ControlBar;

        private RADriveDBMgrCPCClass m_DB_CPC;

        protected int m_nHostSchema;
        /// <summary>
        /// Packed into every request built by GetParameter, together with UpdatePriority.
        /// </summary>
        public int UpdateRate = 1000;
        public UpdatePriority UpdatePriority;

        /// <summary>
        /// Hold PortDeviceInfo and DeviceParameter items, searched by port number in GetPortInfo
        /// and GetPort.
        /// </summary>
        private ArrayList m_PortDeviceInfoList;
        private ArrayList m_DeviceParamList;

        /// <summary>
        /// Is this classs already registered for unsolicited parameter updates from gridta?
        /// </summary>
        private bool m_bStartedParamsUnsolicited;

        /// <summary>
        /// Is this classs already registered for control unsolicited parameter updates from gridta?
        /// </summary>
        private bool m_bStartedControlUnsolicited;

        /// <summary>
        /// Exists only to carry a back reference, so Control.FromHandle on the callback's handle
        /// yields the owning ClientDataCallBack.
        /// </summary>
        protected class CallBackControl : Control
        {
            private ClientDataCallBack m_ClientDataCallBack;

            public ClientDataCallBack ClientDataCallBack
            {
                get { return m_ClientDataCallBack; }
            }

            public CallBackControl(ClientDataCallBack clientDataCallBack)
            {
                m_ClientDataCallBack = clientDataCallBack;
            }
        }

        /// <summary>
        /// Every port in schemasForPorts must map to a distinct schema, or Dictionary.Add throws
        /// while building the reverse map; nHostPort must be a key, or the indexer throws.
        /// </summary>
        public ClientDataCallBack(Dictionary<int, int> schemasForPorts, int nHostPort, ArrayList portDeviceInfoList, ArrayList deviceParamList)
        {

            m_SchemasForPorts = new Dictionary<int, int>();
            m_CallBack_Locator = new CallBackControl(this);
            // Forces creation of the window handle on the constructing thread; Handle and
            // BeginInvoke rely on it, and that thread must pump messages for posted events to run.
            m_CallBack_Locator.CreateControl();

            m_SchemasForPorts = schemasForPorts;
            m_PortsForSchemas = new Dictionary<int, int>();
            m_PortDeviceInfoList = portDeviceInfoList;
            m_DeviceParamList = deviceParamList;

            foreach (int nPort in schemasForPorts.Keys)
            {
                m_PortsForSchemas.Add(m_SchemasForPorts[nPort], nPort);
            }
         
            // If any COM object cannot be created, the partly built instance is released and the
            // failure is rethrown as NotSupportedException.
            try
            {
                m_DB_CPC = new RADriveDBMgrCPCClass();
                m_CDCallback = new RADriveClientDataCallBackClass();
                m_ControlWGSA = new RADriveControlWithGenericStreamAccessClass();
                m_ControlBar = new RADriveControlBarInfoClass();
            }
            catch (Exception ex)
            {
                System.Console.WriteLine("Unexpected COM exception: " + ex.Message);
                Dispose();
                throw new System.NotSupportedException(My.Resources.COMWrapperDTResource.unex_COM_exception + ex.Message);
            }
            // The host schema is the target of all unsolicited and control-bar calls.
            m_nHostSchema = m_SchemasForPorts[nHostPort];
            object tmpVersion = null;
            ushort nSubMajVer, nSubMinVer;
            try // !!! CLR requires this try !!!
            {
                m_ControlBar.InitializeSupressMissingFileDlg(m_nHostSchema, out nSubMajVer, out nSubMinVer, out tmpVersion);
            }
            catch
            {
                // A failed initialization leaves the control bar unusable, so StartControl,
                // StopControl and SetLogicCommandAndReference return -1 afterwards.
                m_ControlBar = null;
            }
        }
   
        /// <summary>
        /// Drops the references to the four COM objects; it does not unadvise, so
        /// DisconnectCallBack_StopDA should be called first.
        /// </summary>
        public void Dispose() 
        {
            if (m_DB_CPC != null)
            {
                m_DB_CPC = null;
            }

            if (m_CDCallback != null)
            {
                m_CDCallback = null;
            }

            if (m_ControlWGSA != null)
            {
                m_ControlWGSA = null;
            }

            if (m_ControlBar != null)
            {
                m_ControlBar = null;
            }
        }

        /// <summary>
        /// Runs in whatever context the native side calls it; every event is therefore handed to
        /// the control's thread through BeginInvoke rather than raised directly.
        /// </summary>
        protected static void OnAsyncUpdate([In]  int nEventType, [In]  int nSchemaInstanceNumber, [In]  int nMsgID, [In]  int lUpdateRate, [In]  int nMyParam, [In]  int nParameters, [In]IntPtr pstructParamInfo) 
        {
            // nMyParam is the handle passed in ConnectToCallBack_StartDA; converting it back to a
            // control recovers the instance.
            CallBackControl callbackControl = System.Windows.Forms.Control.FromHandle((System.IntPtr)nMyParam) as CallBackControl;
            ClientDataCallBack cdc = callbackControl.ClientDataCallBack;


            // All nParameters records are copied before the switch, so the native buffer is not
            // read after the copy loop.
            SAsyncParameterInfo[] psAsyncParameterInfo = new SAsyncParameterInfo[nParameters];

            IntPtr IntPtrInUse = pstructParamInfo;

            for (int iIndex = 0; iIndex < nParameters; iIndex++)
            {
                psAsyncParameterInfo[iIndex] = (SAsyncParameterInfo )Marshal.PtrToStructure(IntPtrInUse, typeof(SAsyncParameterInfo));
                // Each native record takes the struct's size: three 4-byte ints plus two string
                // pointers (20 bytes in a 32-bit process, 32 in a 64-bit one).
                IntPtrInUse = IntPtrInUse + Marshal.SizeOf(typeof(SAsyncParameterInfo));
            }

            UpdateTypes eMsgID = (UpdateTypes)nMsgID;
            switch (eMsgID)
            {
                case UpdateTypes.UD_PARAM:
                case UpdateTypes.UD_DIAGNOSTIC_ITEM:
                case UpdateTypes.UD_VIRTUAL_PARAM:
                    if (nParameters <= 0) return;
                    // A first record whose parameter number is -1 carries device status instead of
                    // a parameter value.
                    if (psAsyncParameterInfo[0].nParamNumber == -1)
                    {
                        // Keeps the low 17 bits, e.g. a raw value of 0x30001 becomes 0x10001.
                        int nDeviceStatus = psAsyncParameterInfo[0].nParamRawValue & 0x1FFFF; // 17 bits
                        int nLink = psAsyncParameterInfo[0].nParamLink;
                        String nStatus = null;
                        String asText = psAsyncParameterInfo[0].ParamRawValueAsText;
                        StatusFeedbackEventArgs statusFeedbackArgs = new StatusFeedbackEventArgs(cdc.m_PortsForSchemas[nSchemaInstanceNumber], nDeviceStatus, nStatus, nLink, asText);
                        if (cdc.StatusUpdate_Partial != null)
                            callbackControl.BeginInvoke(cdc.StatusUpdate_Partial, cdc, statusFeedbackArgs);
                    }
                    else
                    {
                        // With AtRate priority, only solicited (rate-driven) updates are
                        // forwarded.
                        if (nEventType == (int)DataChangeTypes._DATA_CHANGE_UNSOLICITED && cdc.UpdatePriority == UpdatePriority.AtRate)
                            return;
                        List<ParameterValue_ID> pl = new List<ParameterValue_ID>();

                        for (Int32 index = 0; index < nParameters; index++)
                        {
                            // Records for a schema without a known port are skipped; in that case
                            // the event still fires with an empty list.
                            if (cdc.m_PortsForSchemas.ContainsKey(nSchemaInstanceNumber) == false)
                            {
                                continue;
                            }

                            int paramNumber = psAsyncParameterInfo[index].nParamNumber;
                            int port = cdc.m_PortsForSchemas[nSchemaInstanceNumber];
                            ParameterType paramType;
                            // Diagnostics become real or virtual according to the port's
                            // UseVirtualDiagnostic; plain parameters are real only if the port
                            // HasReal.
                            switch (eMsgID)
                            {
                                case UpdateTypes.UD_DIAGNOSTIC_ITEM:
                                    if (!cdc.GetPortInfo(cdc.m_PortsForSchemas[nSchemaInstanceNumber]).UseVirtualDiagnostic)
                                        paramType = ParameterType.RealDiagnostic;
                                    else
                                        paramType = ParameterType.VirtualDiagnostic;
                                    break;
                                case UpdateTypes.UD_VIRTUAL_PARAM:
                                    paramType = ParameterType.VirtualParameter;
                                    break;
                                default: 
                                    if (cdc.GetPortInfo(cdc.m_PortsForSchemas[nSchemaInstanceNumber]).HasReal)
                                        paramType = ParameterType.RealParameter;
                                    else
                                        paramType = ParameterType.VirtualParameter;
                                    break;
                            }

                            String valueAsString;
                            try // !!! CLR requires this try !!!
                            {
                                // The port's own conversion is preferred; a nonzero result or an
                                // exception falls back to the engineering text supplied by the
                                // native record.
                                int res = cdc.GetPort(port).ConvertParameterInternalValueToEngineer(paramNumber,
                                    paramType, psAsyncParameterInfo[index].nParamRawValue, out valueAsString);
                                if (res != 0)
                                    valueAsString = psAsyncParameterInfo[index].ParamEngValue;
                            }
                            catch
                            {
                                valueAsString = psAsyncParameterInfo[index].ParamEngValue;
                            }
                   
                            ParameterID param = new ParameterID(port, paramNumber, paramType);
                            ParameterValue_ID paramVal = new ParameterValue_ID(param, valueAsString,
                                psAsyncParameterInfo[index].nParamRawValue,
                                new ParameterID(port, -1, ParameterType.RealParameter));
                            pl.Add(paramVal);
                        }
                        Parameters_ValIDEventArgs et = new Parameters_ValIDEventArgs(pl);
                        if (cdc.ParameterUpdate != null)
                            callbackControl.BeginInvoke(cdc.ParameterUpdate, cdc, et);
                    }
                    break;
                // Raises one LinkUpdate per record, always tagged as a real parameter.
                case UpdateTypes.UD_LINK:
                    for (int index = 0; index < nParameters; index++)
                    {
                        if (cdc.m_PortsForSchemas.ContainsKey(nSchemaInstanceNumber) == false)
                        {
                            continue;
                        }

                        int paramNumber = psAsyncParameterInfo[index].nParamNumber;
                        int port = cdc.m_PortsForSchemas[nSchemaInstanceNumber];
                        ParameterID param = new ParameterID(port, paramNumber, ParameterType.RealParameter);
                        LinkEventArgs et = new LinkEventArgs(param, psAsyncParameterInfo[index].nParamLink);

                        if (cdc.LinkUpdate != null)
                            callbackControl.BeginInvoke(cdc.LinkUpdate, cdc, et);
                    }
                    break;

                case UpdateTypes.UD_LOST_CONTROL:
                    if (cdc.LostControlUpdate != null)
                        callbackControl.BeginInvoke(cdc.LostControlUpdate, cdc, new EventArgs());
                    break;
                default:
                    break;
            } // switch (eMsgID)
        }


        /// <summary>
        /// Each parameter is routed to a diagnostic, real or virtual advise request by the port's
        /// PortDeviceInfo; real requests are skipped only when the port has SkipVirtual set and no
        /// real part, and virtual ones whenever SkipVirtual is set. Always returns 0.
        /// </summary>
        public int AddUpdate(List<ParameterID> Parameters)
        {
            foreach (ParameterID parameter in Parameters)
            {
                PortDeviceInfo pi = GetPortInfo(parameter.Port);

                bool hasReal = pi.HasReal;
                bool hasVirtual = pi.HasVirtual;

                if (GetPortInfo(parameter.Port).UseDiagnostic(parameter.Type))
                {
                    m_CDCallback.AddAdviseDiagnosticItemReq(GetParameter(parameter));
                }
                else if (GetPortInfo(parameter.Port).UseReal(parameter.Type))
                {
                    if (!pi.SkipVirtual || pi.HasReal)
                        m_CDCallback.AddAdviseReq(GetParameter(parameter));
                }
                else if (GetPortInfo(parameter.Port).UseVirtual(parameter.Type))
                {
                    if (!pi.SkipVirtual)
                        m_CDCallback.AddAdviseVirtualParameterReq(GetParameter(parameter));
                }
            }

            return 0;
        }

        /// <summary>
        /// The request is added only when neither flag is set. Calling this twice adds it once, and
        /// it is not added again if StartControl already did.
        /// </summary>
        public int StartUnsolicitedParamUpdate()
        {
            System.Diagnostics.Trace.WriteLine("ClientDatCallBack::StartUnsolicitedParamUpdate()");
            if (m_bStartedControlUnsolicited == false && m_bStartedParamsUnsolicited == false)
            {    
                m_CDCallback.AddAdviseReq(GetUnsolicitedRequest(m_nHostSchema));
            }
            m_bStartedParamsUnsolicited = true;

            return 0;
        }

        /// <summary>
        /// The shared request is removed only if control is not also using it. For example, start
        /// params, start control, stop params (request stays), stop control (request removed).
        /// </summary>
        public int StopUnsolicitedParamUpdate()
        {
            System.Diagnostics.Trace.WriteLine("ClientDatCallBack::StopUnsolicitedParamUpdate()");
            if (m_bStartedControlUnsolicited == false && m_bStartedParamsUnsolicited == true)
            {
                m_CDCallback.RemoveAdviseReq(GetUnsolicitedRequest(m_nHostSchema));
            }
            m_bStartedParamsUnsolicited = false;

            return 0;
        }

        /// <summary>
        /// Uses the same routing as AddUpdate so every remove matches the request that was added.
        /// </summary>
        public int RemoveUpdate(List<ParameterID> Parameters)
        {
            foreach (ParameterID parameter in Parameters)
            {
                PortDeviceInfo pi = GetPortInfo(parameter.Port);

                bool hasReal = pi.HasReal;
                bool hasVirtual = pi.HasVirtual;

                if (GetPortInfo(parameter.Port).UseDiagnostic(parameter.Type))
                {
                    m_CDCallback.RemoveAdviseDiagnosticItemReq(GetParameter(parameter));
                }
                else if (GetPortInfo(parameter.Port).UseReal(parameter.Type))
                {
                    if(!pi.SkipVirtual || pi.HasReal)
                        m_CDCallback.RemoveAdviseReq(GetParameter(parameter));
                }
                else if (GetPortInfo(parameter.Port).UseVirtual(parameter.Type))
                {
                    if (!pi.SkipVirtual)
                        m_CDCallback.RemoveAdviseVirtualParameterReq(GetParameter(parameter));
                }
            }

      
            return 0;
        }

    
        /// <summary>
        /// The port must be in the port/schema map, or the dictionary indexer throws.
        /// </summary>
        public  int StartStatusFeedbackUpdates(int nPortValue)
        {
            System.Diagnostics.Trace.WriteLine("ClientDatCallBack::StartStatusFeedbackUpdates(nPortValue = " + nPortValue + ")");
            m_CDCallback.StartDeviceStatusUpdate(m_SchemasForPorts[nPortValue]);
            return 0;
        }

    
        public int StopStatusFeedbackUpdates(int nPortValue)
        {
            System.Diagnostics.Trace.WriteLine("ClientDatCallBack::StopStatusFeedbackUpdates(nPortValue = " + nPortValue + ")");
            m_CDCallback.StopDeviceStatusUpdate(m_SchemasForPorts[nPortValue]);
            return 0;
        }

        /// <summary>
        /// Returns -1 without side effects if the control bar failed to initialize. Otherwise it
        /// joins the shared unsolicited request and writes the control bar timeout back through
        /// DriveControlTimeout. The last command and reference values are only traced.
        /// </summary>
        public int StartControl(ref int DriveControlTimeout)
        {
            System.Diagnostics.Trace.WriteLine("ClientDataCallback::StartControl(DriveControlTimeout = " + DriveControlTimeout + ")") ;

            if (m_ControlBar == null)
            {
                return -1;
            }

            if (m_bStartedControlUnsolicited == false && m_bStartedParamsUnsolicited == false)
            {
                m_CDCallback.AddAdviseReq(GetUnsolicitedRequest(m_nHostSchema));
            }
            m_bStartedControlUnsolicited = true;
         

          int nTimeOut , nFailedWrite , nExtraInfo;
          m_ControlBar.ActivateControlBarTimeOut(out nTimeOut, out nFailedWrite, out nExtraInfo);
          System.Diagnostics.Trace.WriteLine("ClientDataCallback::StartControl called ActivateControlBarTimeOut, timeout= " + nTimeOut + ", failedWrite = " + nFailedWrite + ", ExtraInfo = " + nExtraInfo);
          DriveControlTimeout = nTimeOut;
        
          int nCmdValue_PR_2_6_5, nRefValue_PR_2_6_4;
          m_ControlBar.GetLastCmdAndReferenceValue(m_nHostSchema, out nCmdValue_PR_2_6_5, out nRefValue_PR_2_6_4, out nExtraInfo);
          System.Diagnostics.Trace.WriteLine("ClientDataCallback::StartControl called GetLastCmdAndReferenceValue, CmdValue= " + nCmdValue_PR_2_6_5 + ", RefValue = " + nRefValue_PR_2_6_4 + ", ExtraInfo = " + nExtraInfo );
          
          return 0;
        }

        /// <summary>
        /// Disables the control bar before releasing the shared unsolicited request. The request is
        /// removed only when parameter updates are not also using it.
        /// </summary>
        public int StopControl()
        {
            System.Diagnostics.Trace.WriteLine("ClientDatCallBack::StopControl()");

             if (m_ControlBar == null)
            {
                return -1;
            }

            int nExtraInfo, nResult;
            m_ControlBar.DisableControlBarBySetTimeOutToZero(out nExtraInfo, out nResult);


            if (m_bStartedControlUnsolicited == true && m_bStartedParamsUnsolicited == false)
            {
                m_CDCallback.RemoveAdviseReq(GetUnsolicitedRequest(m_nHostSchema));
            }
            m_bStartedControlUnsolicited = false;

            return 0;
        }

        /// <summary>
        /// Sends a command and reference for the host schema; the failed-write value returned by
        /// the control bar is not inspected, so 0 means only that the call was made.
        /// </summary>
        public int SetLogicCommandAndReference(int nLogicCommandValue, int nReferenceValue)
        {
            if (m_ControlBar == null)
            {
                return -1;
            }

            int nFailedWrite = 0;

            System.Diagnostics.Trace.WriteLine("ClientDataCallback::SetLogicCommandAndReference m_nHostSchema=" + m_nHostSchema + ", nLogicCommandValue= " + nLogicCommandValue + ", nReferenceValue= " + nReferenceValue);
 
            m_ControlBar.SetProductControlCommand(m_nHostSchema, nLogicCommandValue, nReferenceValue, ref nFailedWrite);
            return 0;
        }

        /// <summary>
        /// Needs the constructor's handle to exist; the static m_CallBack is what the function
        /// pointer refers to. Advise is done before acquisition starts, so the first updates
        /// already have a target.
        /// </summary>
        public void ConnectToCallBack_StartDA()
        {
            m_CDCallback.Advise(m_DB_CPC, m_CallBack_Locator.Handle.ToInt32(),
                Marshal.GetFunctionPointerForDelegate(m_CallBack).ToInt32(), null);

            m_CDCallback.StartDataAcquisition();
        }

        /// <summary>
        /// Stops acquisition before unadvising, the reverse of ConnectToCallBack_StartDA.
        /// </summary>
        public void DisconnectCallBack_StopDA()
        {
            m_CDCallback.StopDataAcquisition();
            m_CDCallback.Unadvise();
        }

        #region Helpers
        /// <summary>
        /// Builds a one-parameter request from the port's schema, UpdateRate, UpdatePriority and
        /// the parameter number; an unmapped port makes the indexer throw.
        /// </summary>
        protected String GetParameter(ParameterID parameterID)
        {
            int[] info = new int[6]
            {
                1/*There's only 1 parameter*/,
                m_SchemasForPorts[parameterID.Port],
                UpdateRate,
                (int)UpdatePriority,
                1/* number of parameter*/ ,
               
                parameterID.Number,
            };

            return Int32ArrayToString(info);
        }

        /// <summary>
        /// Builds the five-value request for unsolicited updates on the given schema.
        /// </summary>
        protected String GetUnsolicitedRequest(int nSchemaNumber)
        {
            int[] info = new int[5]
            {
                1/*There's only 1 parameter*/,
                nSchemaNumber,
                100 ,
                0 ,
                0 
            };
 
            return Int32ArrayToString(info);
        }

        /// Converts an array of int-s to a string by creating for 
        /// each int a pair of wide characters.
        /// @param info The array to be converted
        /// @return The string representing the array
        protected String Int32ArrayToString(int[] info)
        {
            StringBuilder str = new StringBuilder(info.Length * 2);
            foreach (int number in info)
            {
                str.Append(Convert.ToChar(number & 0xFFFF)); // low word
                // The high 16 bits come from a long-typed mask, e.g. 0x00020003 yields the
                // characters 0x0003 then 0x0002, and -1 yields 0xFFFF twice.
                str.Append(Convert.ToChar(((Int64)(number & 0xFFFF0000)) >> 16)); // hi word
            }
            return str.ToString();
        }
        #endregion

        #region Private methods

        /// <summary>
        /// Linear search returning the first PortDeviceInfo with that port number, or null if none
        /// matches.
        /// </summary>
        private PortDeviceInfo GetPortInfo(int nPortNumber)
        {
            for (int index = 0; index < m_PortDeviceInfoList.Count; index++)
            {
                PortDeviceInfo pi = (PortDeviceInfo)m_PortDeviceInfoList[index];
                if (pi.PortNumber == nPortNumber)
                    return pi;
            }
            return null;
        }

        /// <summary>
        /// Same search over the DeviceParameter list, used for value conversion in OnAsyncUpdate;
        /// returns null when no port matches.
        /// </summary>
        private DeviceParameter GetPort(int nPortNumber)
        {
            for (int index = 0; index < m_DeviceParamList.Count; index++)
            {
                DeviceParameter dp = (DeviceParameter)m_DeviceParamList[index];
                if (dp.PortNumber == nPortNumber)
                    return dp;
            }
            return null;
        }

        #endregion 
    }
}
