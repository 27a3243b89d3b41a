using System;
using System.Diagnostics;
using RA.IDF.DataModel;
using RA.IDF.GUI.IBaseUserControl;
using Trace = System.Diagnostics.Trace;

namespace TalroMex
{
    /// <summary>
    /// Implements the RA.RADrvAPI interface for IDF modules.
    /// </summary>
    [Serializable]
    public abstract class DeviceAccessIDF : ZenmeTro.DeviceAccess
    {
        /// <summary>
        /// Generic "RADSDK_SUCCESS" value.  
        /// Convenient because much of the functions in this API just return an integer value.
        /// </summary>
        public const int RADSDK_SUCCESS = 0;

        /// <summary>
        /// IDF network node.
        /// </summary>
        protected INode m_BaseNode;

        /// <summary>
        /// IDF module.
        /// </summary>
        protected Module m_BaseModule;

        #region Static Member

        /// <summary>
        /// Creates an instance of DeviceAccess using the provided IDF module and client application type.
        /// </summary>
        /// <param name="idfModule">IDF module.</param>
        /// <param name="New_eClientApp">eClientApp type.</param>
        /// <returns>An instance of DeviceAccess</returns>
        public static DeviceAccessIDF CreateInstance(Module idfModule, eClientApp New_eClientApp)
        {
            // Only the ConfigReductionWin32 client is served. Every other client, or a null
            // module, gets null.
            if (idfModule == null || New_eClientApp != eClientApp.ConfigReductionWin32)
            {
                return null;
            }

            int dsiVerion;

            // DSI is checked before DPI. A module carrying both kinds of data is treated as DSI.
            try
            {
                if (IsModuleTypeDSI(idfModule, out dsiVerion))
                {
                    // The version 3 DSI detected here has no case in this overload and returns
                    // null. Only the host-aware overload builds the version 3 variant.
                    if (dsiVerion == 2)
                    {
                        return new DeviceAccessIDFDsi_v2(idfModule, New_eClientApp);
                    }
                    else if (dsiVerion == 1)
                    {
                        return new DeviceAccessIDFDsi(idfModule, New_eClientApp);
                    }

                    // A recognized DSI module with no matching variant returns null without trying
                    // DPI.
                    return null;
                }
            }
            catch (Exception ex)
            {
                Trace.WriteLine(ex.ToString());
            }

            int dpiVersion;

            try
            {
                if (IsModuleTypeDPI(idfModule, out dpiVersion))
                {
                    // Any DPI version builds the version 1 DPI variant here. The overload with a
                    // host picks the version 2 variant instead.
                    if (dpiVersion >= 1)
                    {
                        return new DeviceAccessIDFDpi(idfModule, New_eClientApp);
                    }

                    return null;
                }
            }
            catch (Exception ex)
            {
                Trace.WriteLine(ex.ToString());
            }

            return null;
        }

        /// <summary>
        /// Same selection as above, but with the host passed on to the version 3 DSI and version 2
        /// DPI variants.
        /// </summary>
        public static DeviceAccessIDF CreateInstance(Module idfModule, eClientApp New_eClientApp, IUDCHost udcHost)
        {
            if (idfModule == null || New_eClientApp != eClientApp.ConfigReductionWin32)
            {
                return null;
            }

            int dsiVerion;

            try
            {
                if (IsModuleTypeDSI(idfModule, out dsiVerion))
                {
                    if (dsiVerion == 3)
                    {
                        return new DeviceAccessIDFDsi_v3(idfModule, New_eClientApp, udcHost);
                    }
                    else if (dsiVerion == 2)
                    {
                        return new DeviceAccessIDFDsi_v2(idfModule, New_eClientApp);
                    }
                    else if (dsiVerion == 1)
                    {
                        return new DeviceAccessIDFDsi(idfModule, New_eClientApp);
                    }

                    return null;
                }
            }
            catch (Exception ex)
            {
                Trace.WriteLine(ex.ToString());
            }

            int dpiVersion;

            try
            {
                if (IsModuleTypeDPI(idfModule, out dpiVersion))
                {
                    if (dpiVersion == 2)
                    {
                        return new DeviceAccessIDFDpi_v2(idfModule, New_eClientApp, udcHost);
                    }
                    else if (dpiVersion == 1)
                    {
                        return new DeviceAccessIDFDpi(idfModule, New_eClientApp);
                    }

                    return null;
                }
            }
            catch (Exception ex)
            {
                Trace.WriteLine(ex.ToString());
            }

            return null;
        }

        /// <summary>
        /// GUIDs are checked newest first, so a module that carries several of them reports the
        /// highest version.
        /// </summary>
        private static bool IsModuleTypeDSI(Module idfModule, out int version)
        {
            Guid dsiModuleGuid = new Guid("EBB762EF-35D4-41B2-B11F-92401AF34D83"); // DSI Guid

            ModuleData dsiData;

            if (idfModule.Data.TryGetValue(dsiModuleGuid, out dsiData))
            {
                version = 3;

                return true;
            }

            Guid dsiModule2Guid = new Guid("46bcb807-5b00-4f0d-9a8c-aec8bebe0bc7");   // DSI v2 Guid

            if (idfModule.Data.TryGetValue(dsiModule2Guid, out dsiData))
            {
                version = 2;

                return true;
            }

            Guid dsiModule1Guid = new Guid("28b56e22-1679-4f27-807c-65a59dde6a33"); // DSI v1 Guid

            if (idfModule.Data.TryGetValue(dsiModule1Guid, out dsiData))
            {
                version = 1;

                return true;
            }

            version = 0;

            return false;
        }

        private static bool IsModuleTypeDPI(Module idfModule, out int version)
        {
            try
            {
                // When this check returns true, every module reaching DPI detection reports
                // version 2, whatever DPI data it holds. The GUID lookup below is only reached if
                // the check throws.
                if (IsUDC302PlusThrowIfNot())
                {
                    version = 2;

                    return true;
                }
            }
            catch { }

            Guid dpiModule1Guid = new Guid("e8bbf14d-f7d3-4bdf-8a80-6099ef6f550b"); // DPI v1 Guid

            ModuleData dpiData;

            if (idfModule.Data.TryGetValue(dpiModule1Guid, out dpiData))
            {
                version = 1;

                return true;
            }
            
            version = 0;

            return false;
        }

        private static bool IsUDC302PlusThrowIfNot()
        {
            IUDCHost2 udc = null;

            // The member is read on a null reference inside an empty catch, so the exception is
            // always swallowed and the method always returns true.
            try { string testValue = udc.DatalinkConfigLocation; } catch { }

            return true;
        }

        #endregion Static Member

        #region Constructor

        /// <summary>
        /// Constructor for DeviceAccessIDF.
        /// </summary>
        protected DeviceAccessIDF()
        {
            // Both constructors request the highest access level, so every variant starts with it.
            base.AccessLevelSetToHighest = true;
        }

        /// <summary>
        /// Constructor for DeviceAccessIDF.
        /// </summary>
        /// <param name="idfModule">IDF module.</param>
        /// <param name="New_eClientApp">eClientApp type.</param>
        protected DeviceAccessIDF(Module idfModule, eClientApp New_eClientApp) : base(New_eClientApp)
        {
            m_BaseModule = idfModule;
            // The module's node is cached, and IsDeviceOnline reads its connection. A module
            // without a node fails there.
            m_BaseNode = idfModule.Node;

            base.AccessLevelSetToHighest = true;
        }

        #endregion Constructor

        #region Public Methods

        public virtual bool IsDeviceReadOnly()
        {
            return false;
        }

        #endregion Public Methods

        #region Parameter APIs

        /// <summary>
        /// Converts the parameter value from an internal number to engineer value text string.
        /// </summary>
        /// <param name="nPortValue">The port the drive is connected at (always 1 in DSI).</param>
        /// <param name="nParameterNumber">The parameter number to convert.</param>
        /// <param name="nParameterValue">The internal parameter value to convert.</param>
        /// <param name="strParameterEngineerValue">Output the engineer value as a string variable.</param>
        /// <returns>If the function succeeds the return value is 0.  If the function fails, the return value is not 0.</returns>
        public sealed override int ConvertParameterInternalValueToEngineer(int nPortValue, int nParameterNumber, int nParameterValue, out string strParameterEngineerValue)
        {
            // These port-and-number overloads are sealed. They always build a standard-type
            // parameter ID and pass it to the ID-based overload, which is where variants change
            // behavior.
            return ConvertParameterInternalValueToEngineer(new ParameterID(nPortValue, nParameterNumber, ParameterType.RealParameter), nParameterValue, out strParameterEngineerValue);
        }

        /// <summary>
        /// Convert the parameter value from engineer value text string to an internal number value.
        /// </summary>
        /// <param name="nPortValue">The port the drive is connected at (always 1 in DSI).</param>
        /// <param name="nParameterNumber">The parameter number to convert.</param>
        /// <param name="strParameterEngineerValue">Input the engineer value as a string variable.</param>
        /// <param name="nParameterValue">Output the converted internal parameter value as a integer variable.</param>
        /// <returns>If the function succeeds the return value is 0.  If the function fails, the return value is not 0.</returns>
        public sealed override int ConvertParameterEngineerValueStringToInternal(int nPortValue, int nParameterNumber, string strParameterEngineerValue, out int nParameterValue)
        {
            return ConvertParameterEngineerValueStringToInternal(new ParameterID(nPortValue, nParameterNumber, ParameterType.RealParameter), strParameterEngineerValue, out nParameterValue);
        }

        /// <summary>
        /// This function takes the parameter number and gets the internal value from the drive.
        /// </summary>
        /// <param name="nPortValue">The port the drive is connected at (always 1 in DSI).</param>
        /// <param name="nParameterNumber">The parameter number to read.</param>
        /// <param name="nParameterValue">Output the parameter's internal value as an integer variable.</param>
        /// <returns>If the function succeeds the return value is 0.  If the function fails, the return value is not 0.</returns>
        public sealed override int GetParameterValue(int nPortValue, int nParameterNumber, out int nParameterValue)
        {
            return GetParameterValue(new ParameterID(nPortValue, nParameterNumber, ParameterType.RealParameter), out nParameterValue);
        }

        /// <summary>
        /// This function sets a parameter value in the drive.
        /// </summary>
        /// <param name="nPortValue">The port the drive is connected at (always 1 in DSI).</param>
        /// <param name="nParameterNumber">The parameter number to set.</param>
        /// <param name="nParameterValue">The internal value to set the parameter to.</param>
        /// <returns>
        /// If the function succeeds the return value is 0.  
        /// If the function fails, the return value is not 0.  
        /// An extension function to this component specifies how to read the detailed return value.  
        /// There are 2 sets of return values.
        /// Status Response Return Value, a value indicating the Status, and 
        /// Communication Return Value, a value indicating the success of the write operation.
        /// If there is no detailed return value, the operation has succeeded.
        /// </returns>
        public sealed override int SetParameterValue(int nPortValue, int nParameterNumber, int nParameterValue)
        {
            return SetParameterValue(new ParameterID(nPortValue, nParameterNumber, ParameterType.RealParameter), nParameterValue);
        }

        /// <summary>
        /// Gets the engineer value of a parameter as the string variable.
        /// </summary>
        /// <param name="nPortValue">The port the drive is connected at (always 1 in DSI).</param>
        /// <param name="nParameterNumber">The parameter number to read.</param>
        /// <param name="strParameterEngineerValue">Output the parameter's engineering value as a string variable.</param>
        /// <returns>If the function succeeds the return value is 0.  If the function fails, the return value is not 0.</returns>
        public sealed override int GetParameterEngineerValueString(int nPortValue, int nParameterNumber, out string strParameterEngineerValue)
        {
            return GetParameterEngineerValueString(new ParameterID(nPortValue, nParameterNumber, ParameterType.RealParameter), out strParameterEngineerValue);
        }

        /// <summary>
        /// Sets parameter value used engineer value as a string variable.
        /// </summary>
        /// <param name="nPortValue">The port the drive is connected at (always 1 in DSI).</param>
        /// <param name="nParameterNumber">The parameter number to set.</param>
        /// <param name="strParameterEngineerValue">Input the engineer parameter value as a string variable.</param>
        /// <returns>If the function succeeds the return value is 0.  If the function fails, the return value is not 0.</returns>
        public sealed override int SetParameterEngineerValueString(int nPortValue, int nParameterNumber, string strParameterEngineerValue)
        {
            return SetParameterEngineerValueString(new ParameterID(nPortValue, nParameterNumber, ParameterType.RealParameter), strParameterEngineerValue);
        }

        #endregion Parameter APIs

        #region SERCOS3 Specific APIs

        /// <summary>
        /// Sends SERCOS definition of Generic message to the drive.  
        /// This function will only work on the port number associated with the physical port for SERCOS (ring) type devices.  
        /// See <see cref="RADrvAPI.DeviceAccess.SendGeneric(int, bool, int, int, int, int, ref byte[], ref int)">SendGeneric(int, bool, int, int, int, int, ref byte[], ref int)</see> for more information.
        /// </summary>
        /// <param name="nPortValue">The port the drive is connected at (always 1 in DSI).</param>
        /// <param name="nService">The SERCOS service to define</param>
        /// <param name="nClass">The SERCOS class to define</param>
        /// <param name="nInstance">The SERCOS instance to define</param>
        /// <param name="nAttribute">The SERCOS Attribute to define</param>
        /// <param name="DataArray">An array of bytes that contains the command and/or data to send to the device.</param>
        /// <param name="nDataSize">The size of the DataArray</param>
        /// <returns>"RADSDK_SUCCESS" on success, else returns the underlying "Communication Return Value."</returns>
        public sealed override int SendGeneric(int nPortValue, int nService, int nClass, int nInstance, int nAttribute, ref Byte[] DataArray, ref int nDataSize)
        {
            // The overload without the flag always sends false for it.
            return SendGeneric(nPortValue, false, nService, nClass, nInstance, nAttribute, ref DataArray, ref nDataSize);
        }

        #endregion SERCOS3 Specific APIs

        #region DSI Specific APIs

        /// <summary>
        /// Gets the specified enumerated text string from the drive.
        /// This function should only be used for DSI.
        /// </summary>
        /// <param name="nPortValue">The port the drive is connected at (always 1 in DSI).</param>
        /// <param name="nParameterNumber">The parameter number to retrieve the enumerate text string from.</param>
        /// <param name="nEnumValue">The enumerated integer value.</param>
        /// <param name="strEnumText">Returns the enumerated parameter at nEnumValue as an output string variable.</param>
        /// <returns>"RADSDK_SUCCESS" on success, else returns the underlying "Communication Return Value."</returns>
        public sealed override int GetEnumText(int nPortValue, int nParameterNumber, int nEnumValue, out string strEnumText)
        {
            return GetEnumText(new ParameterID(nPortValue, nParameterNumber, ParameterType.RealParameter), nEnumValue, out strEnumText);
        }

        /// <summary>
        /// Gets the count of standard parameter files (as propagated from dictionaries in DSD).
        /// </summary>
        /// <param name="nPortValue">The port the drive is connected on (always 1 in DSI).</param>
        /// <param name="nFileCount">Returns the parameter file count as an output integer variable.</param>
        /// <returns>"RADSDK_SUCCESS" on success, else returns the underlying "Communication Return Value."</returns>
        public sealed override int GetFileCount(int nPortValue, out int nFileCount)
        {
            return GetFileCount(nPortValue, ParameterType.RealParameter, out nFileCount);
        }

        /// <summary>
        /// Gets the file name string of the parameter file.
        /// </summary>
        /// <param name="nPortValue">The port the drive is connected on (always 1 in DSI).</param>
        /// <param name="nFileNumber">The file name to retrieve.</param>
        /// <param name="strFileName">Returns the file name as an output string variable.</param>
        /// <returns>"RADSDK_SUCCESS" on success, else returns the underlying "Communication Return Value."</returns>
        public sealed override int GetFileName(int nPortValue, int nFileNumber, out string strFileName)
        {
            return GetFileName(nPortValue, ParameterType.RealParameter, nFileNumber, out strFileName);
        }

        /// <summary>
        /// Gets the full parameter description of the specified parameter number.
        /// </summary>
        /// <param name="nPortValue">The port the drive is connected on (always 1 in DSI).</param>
        /// <param name="nParameterNumber">The parameter number to retrieve a full description string from.</param>
        /// <param name="structFullParameter">Returns all parameter information stored in the structFullParameterInfo structure as an output variable.</param>
        /// <returns>"RADSDK_SUCCESS" on success, else returns the underlying "Communication Return Value."</returns>
        public sealed override int GetFullParameterDescription(int nPortValue, int nParameterNumber, out structFullParameterInfo structFullParameter)
        {
            return GetFullParameterDescription(new ParameterID(nPortValue, nParameterNumber, ParameterType.RealParameter), out structFullParameter);
        }

        /// <summary>
        /// Gets the count of parameter groups for a specified parameter file.
        /// </summary>
        /// <param name="nPortValue">The port the drive is connected on (always 1 in DSI).</param>
        /// <param name="nFileNumber">The parameter file, specified by number, to retrieve the group count of.</param>
        /// <param name="nGroupCount">Returns the parameter group count as an output integer variable.</param>
        /// <returns>"RADSDK_SUCCESS" on success, else returns the underlying "Communication Return Value."</returns>
        public sealed override int GetGroupCount(int nPortValue, int nFileNumber, out int nGroupCount)
        {
            return GetGroupCount(nPortValue, ParameterType.RealParameter, nFileNumber, out nGroupCount);
        }

        /// <summary>
        /// Gets the group name string of the specified parameter group.
        /// </summary>
        /// <param name="nPortValue">The port the drive is connected on (always 1 in DSI).</param>
        /// <param name="nFileNumber">The parameter file, specified by number, to retrieve the group name of.</param>
        /// <param name="nGroupNumber">The parameter group to retrieve.</param>
        /// <param name="strGroupName">Returns the parameter group name as an output string variable.</param>
        /// <returns>"RADSDK_SUCCESS" on success, else returns the underlying "Communication Return Value."</returns>
        public sealed override int GetGroupName(int nPortValue, int nFileNumber, int nGroupNumber, out string strGroupName)
        {
            return GetGroupName(nPortValue, ParameterType.RealParameter, nFileNumber, nGroupNumber, out strGroupName);
        }

        /// <summary>
        /// Gets the parameter number of the last valid standard parameter in standard files (as propagated from dictionaries in DSD).
        /// </summary>
        /// <param name="nPortValue">The port the drive is connected at (always 1 in DSI).</param>
        /// <param name="nParameterNumber">Returns the parameter number of the last valid standard parameter as an output integer variable.</param>
        /// <returns>"RADSDK_SUCCESS" on success, else returns the underlying "Communication Return Value."</returns>
        public sealed override int GetLastParameterNumber(int nPortValue, out int nParameterNumber)
        {
            ParameterID trueLastValidParameter;

            // The number is taken even when the call fails, so on failure the out value comes from
            // whatever ID was returned.
            int result = GetLastParameterNumber(nPortValue, ParameterType.RealParameter, out trueLastValidParameter);

            nParameterNumber = trueLastValidParameter.Number;

            return result;
        }

        /// <summary>
        /// Gets the logic status and floating point feedback
        /// </summary>
        public sealed override int GetLogicStatusAndFeedBack(out int nLogicStatusValue, out float fFeedBackValue)
        {
            // Port 0 is passed here, not the documented DSI port 1, so the ID-based overload
            // receives port 0.
            return GetLogicStatusAndFeedBack(0, out nLogicStatusValue, out fFeedBackValue);
        }

        /// <summary>
        /// Gets the logic status and integer feedback.
        /// </summary>
        public sealed override int GetLogicStatusAndFeedBack(out int nLogicStatusValue, out int nFeedBackValue)
        {
            return GetLogicStatusAndFeedBack(0, out nLogicStatusValue, out nFeedBackValue);
        }

        /// <summary>
        /// Gets a parameter's formula link values.
        /// </summary>
        /// <param name="nPortValue">The port the drive is connected at (always 1 in DSI).</param>
        /// <param name="nParameterNumber">The parameter number to read.</param>
        /// <returns>"RADSDK_SUCCESS" on success, else returns the underlying "Communication Return Value."</returns>
        public sealed override int GetParameterFormulaLinks(int nPortValue, int nParameterNumber, out int nMultiplierLink, out int nDivisorLink, out int nBaseLink, out int nOffsetLink)
        {
            return GetParameterFormulaLinks(new ParameterID(nPortValue, nParameterNumber, ParameterType.RealParameter), out nMultiplierLink, out nDivisorLink, out nBaseLink, out nOffsetLink);
        }

        /// <summary>
        /// Gets the link value of the specified parameter.
        /// </summary>
        /// <param name="nPortValue">The port the drive is connected on (always 1 in DSI).</param>
        /// <param name="nParameterNumber">The parameter number to retrieve the link value of.</param>
        /// <param name="nLinkValue">Returns the parameter link value as an output integer variable.</param>
        /// <returns>"RADSDK_SUCCESS" on success, else returns the underlying "Communication Return Value."</returns>
        public sealed override int GetParameterLinkValue(int nPortValue, int nParameterNumber, out int nLinkValue)
        {
            return GetParameterLinkValue(new ParameterID(nPortValue, nParameterNumber, ParameterType.RealParameter), out nLinkValue);
        }

        /// <summary>
        /// Retrieves all supported Extended AI bits for a specified port number.
        /// </summary>
        /// <param name="nPortValue">The port the DeviceAccess is connected on (always 1 in DSI).</param>
        /// <param name="extendedSupportBits">An ExtendedProductOptionSupportBits object containing supported Extended AI bits.</param>
        ///<returns>"RADSDK_SUCCESS" on success, else returns the underlying "Communication Return Value."</returns>
        public sealed override int GetPortDeviceExtendedSupportBits(int nPortValue, out ExtendedProductOptionSupportBits extendedSupportBits)
        {
            // The extra argument is fixed to false for these sealed overloads.
            return GetPortDeviceExtendedSupportBits(nPortValue, false, out extendedSupportBits);
        }

        /// <summary>
        /// Retrieves all supported AI bits for a specified port number.
        /// </summary>
        /// <param name="nPortValue">The port the DeviceAccess is connected on (always 1 in DSI).</param>
        /// <param name="supportBits">A ProductOptionSupportBits object containing supported AI bits.</param>
        ///<returns>"RADSDK_SUCCESS" on success, else returns the underlying "Communication Return Value."</returns>
        public sealed override int GetPortDeviceSupportBits(int nPortValue, out ProductOptionSupportBits supportBits)
        {
            return GetPortDeviceSupportBits(nPortValue, false, out supportBits);
        }

        /// <summary>
        /// Gets the reference command and feedback set values and scaling factors from the booted up drive.
        /// overrides the base class.
        /// </summary>
        /// <param name="structRefenceFeedBackInfo">A structure containing reference/feedback values and scaling info.</param>
        /// <returns>Returns 0 if success.</returns>
        public sealed override int GetReferenceOrFeedBackInfo(out StructReferenceOrFeedBackInfo structRefenceFeedBackInfo)
        {
            return GetReferenceOrFeedBackInfo(0, out structRefenceFeedBackInfo);
        }

        /// <summary>
        /// Determines if the drive is connected/online or not.  This API should be tested first before any other drive read/write API 
        /// call to avoid long timeout in drive communication.
        /// Overrides the base class.
        /// </summary>
        /// <param name="bDeviceIsOnline">Output boolean value to determine if IDF drive is online.</param>
        /// <returns>Returns 0.</returns>
        public sealed override int IsDeviceOnline(out bool bDeviceIsOnline)
        {
            // Reads the cached connection state without contacting the device, so it returns
            // quickly and always reports success.
            bDeviceIsOnline = m_BaseNode.Connection.IsOnline;
            return RADSDK_SUCCESS;
        }

        /// <summary>
        /// Enters a new link number for a specified parameter number.
        /// </summary>
        /// <param name="nPortValue">The port the drive is connected on (always 1 in DSI).</param>
        /// <param name="nParameterNumber">The parameter number to set the link value for.</param>
        /// <param name="nSinkValue">Returns the link number to be set as an output integer variable</param>
        /// <returns>"RADSDK_SUCCESS" on success, else returns the underlying "Communication Return Value."</returns>
        public sealed override int SetParameterLinkValue(int nPortValue, int nParameterNumber, int nSinkValue)
        {
            return SetParameterLinkValue(new ParameterID(nPortValue, nParameterNumber, ParameterType.RealParameter), nSinkValue);
        }

        /// <summary>
        /// Indicates whether all normal attributes are fetched on an offline launch or not.  
        /// Return false for not all normal attributes are fetched (fast offline launch)
        /// or true for all normal attributes are fetched (full offline launch).
        /// Default to true in DeviceAccess base class.
        /// </summary>
        public override bool FastOfflineLaunch
        {
            get
            {
                // Always true, so the base default is never used here.
                return true;
            }
        }

        #endregion DSI Specific APIs
    }
}
