/*
 * Compares the ports configured in a project (offline device access) with the ports a connected
 * device reports (online access), and gives each port's AdcPortInfo a list of ADC configuration
 * problems and a flag saying whether a download should be attempted. A static table, built once,
 * maps each mix of ADC usage bits, temporary-device flag and match state to a template of
 * problems. The template is cloned with the port number and product codes filled into its format
 * strings. The instance side takes a failed write message and ORs together FailureCases flags from
 * tests on parameter existence, value range, limit parameters, firmware revisions and one card
 * family, reading through the offline/online access pair and the wizard form's cached parameters.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Linq;
using ZenmeTro;
using RADrvAPIDT;
using SylaTec;
using AdcAuditorWizard.Properties;

namespace AdcAuditorWizard
{
   internal class ValidateDevice
   {
      // ----- Dictionary for building downloadable settings -----
      [Flags]
      private enum PeripheralResult : uint
      {
         /// <summary>
         /// A_ uses bit 0, B_ uses bit 1, C_ uses bit 2 and D_ uses bits 3 and 4. Each zero member
         /// names the cleared state of its group, so OR-ing it into a key changes nothing.
         /// D_Mismatch (0x18) is D_OfflineOnly and D_OnlineOnly together. UpdateToDownload ORs the
         /// port's Usage value straight into the key, so that value supplies the low A and B bits.
         /// </summary>
         A_AdcDisabled = 0,
         A_AdcEnabled = 1,
         B_AdcAllowFail = 0,
         B_AdcFailOnError = 2,
         C_NormalPeriph = 0,
         C_TempPeriph = 4,
         D_Matches = 0,
         D_OfflineOnly = 8,
         D_OnlineOnly = 0x10,
         D_Mismatch = 0x18
      }

      /// <summary>
      /// Holds 26 entries: every A/B/C/D combination for ports in the project, plus the two
      /// online-only keys. Lookups use the indexer, so a key outside these combinations throws
      /// KeyNotFoundException.
      /// </summary>
      private static Dictionary<PeripheralResult, MismatchInfo> Results = new Dictionary<PeripheralResult, MismatchInfo>();
      /// <summary>
      /// Template or per-port result: the problems to report and whether a download should be
      /// attempted. Table entries are shared, so they are never handed out directly, only through
      /// CloneFormat.
      /// </summary>
      private class MismatchInfo
      {
         public MismatchInfo()
         {
            MisConfig = new List<MisConfigInfo>();
         }

         /// <summary>
         /// Lets table entries list their problems inline, in display order.
         /// </summary>
         public MismatchInfo(params MisConfigInfo[] misConfigs) : this()
         {
            MisConfig.AddRange(misConfigs);
         }

         public bool AttemptDownload { get; set; }
         public List<MisConfigInfo> MisConfig { get; private set; }
         /// <summary>
         /// Builds a fresh list of fresh MisConfigInfo items, so the shared templates keep their
         /// unformatted text. FullText is used as a format string with {0} = port number, {1} =
         /// offline text and {2} = online text. Description is copied as it is. Owner is set on
         /// every item, and it is null for ports that exist only online.
         /// </summary>
         public MismatchInfo CloneFormat(AdcPortInfo owner, int portNumber, string offlineFamilyText, string onlineFamilyText)
         {
            MismatchInfo ret = new MismatchInfo();
            ret.AttemptDownload = this.AttemptDownload;
            foreach (MisConfigInfo old in this.MisConfig)
            {
               MisConfigInfo item = new MisConfigInfo()
               {
                  Description = old.Description,
                  FullText = string.Format(old.FullText, portNumber, offlineFamilyText, onlineFamilyText),
                  IsError = old.IsError,
                  OptionSetting = old.OptionSetting,
                  Owner = owner
               };
               ret.MisConfig.Add(item);
            }
            return ret;
         }
      }
      /// <summary>
      /// Builds the problem templates and fills Results once, before the type is first used. The
      /// same MisConfigInfo instance may appear in several entries; this is harmless because
      /// CloneFormat copies it.
      /// </summary>
      static ValidateDevice()
      {
         #region Building text and problem information

         // Only these two templates set IsError; the rest stay warnings.
         MisConfigInfo missingDevice = new MisConfigInfo() { Description = Resources.DeviceMissing, FullText = Resources.AdcError_Missing, IsError = true };
         MisConfigInfo deviceMismatch = new MisConfigInfo() { Description = Resources.DeviceMismatch, FullText = Resources.AdcError_Mismatch, IsError = true };

         // OptionSetting names the usage option that a warning refers to, presumably so that
         // option can be changed from the warning.
         MisConfigInfo adcOn = new MisConfigInfo() { Description = Resources.AdcUnchecked, FullText = Resources.AdcWarning_AdcUnchecked, OptionSetting = AdcUsageSetting.A_AdcEnabled };
         MisConfigInfo failOnBad = new MisConfigInfo() { Description = Resources.FailIfErrorUnchecked, FullText = Resources.AdcWarning_FailIfErrUnchecked, OptionSetting = AdcUsageSetting.B_AdcFailOnError };
         MisConfigInfo failOnBad2 = new MisConfigInfo() { Description = Resources.FailIfErrorChecked, FullText = Resources.AdcWarning_FailIfErrorChecked, OptionSetting = AdcUsageSetting.B_AdcFailOnError };
         MisConfigInfo missingOffline = new MisConfigInfo() { Description = Resources.DeviceMismatch, FullText = Resources.AdcWarning_MismatchDwnld };
         MisConfigInfo unableOffline = new MisConfigInfo() { Description = Resources.DeviceMissing, FullText = Resources.AdcWarning_OfflineMissing };
         MisConfigInfo download = new MisConfigInfo() { Description = Resources.DeviceMissing, FullText = Resources.AdcWarning_OnlineMissingDwnld };
         MisConfigInfo mismatch = new MisConfigInfo() { Description = Resources.DeviceMismatch, FullText = Resources.AdcWarning_Mismatch };
         MisConfigInfo missing = new MisConfigInfo() { Description = Resources.DeviceMissing, FullText = Resources.AdcWarning_OnlineMissing };

         //------- matching peripherals
         Results[PeripheralResult.D_Matches | PeripheralResult.C_NormalPeriph | PeripheralResult.B_AdcFailOnError | PeripheralResult.A_AdcEnabled] =
            new MismatchInfo
            {
               AttemptDownload = true
            };

         // Key 1: same as above but fail-on-error is off, so the download still proceeds with one
         // warning.
         Results[PeripheralResult.D_Matches | PeripheralResult.C_NormalPeriph | PeripheralResult.B_AdcAllowFail | PeripheralResult.A_AdcEnabled] =
            new MismatchInfo(failOnBad)
            {
               AttemptDownload = true
            };

         // With ADC disabled, AttemptDownload keeps its default of false.
         Results[PeripheralResult.D_Matches | PeripheralResult.C_NormalPeriph | PeripheralResult.B_AdcFailOnError | PeripheralResult.A_AdcDisabled] =
            new MismatchInfo(adcOn);

         Results[PeripheralResult.D_Matches | PeripheralResult.C_NormalPeriph | PeripheralResult.B_AdcAllowFail | PeripheralResult.A_AdcDisabled] =
            new MismatchInfo(adcOn, failOnBad);

         //------- mismatched peripherals
         Results[PeripheralResult.D_Mismatch | PeripheralResult.B_AdcFailOnError | PeripheralResult.A_AdcEnabled] =
            new MismatchInfo(deviceMismatch);

         // Key 0x19 means ADC is enabled and fail-on-error is off, because the B_AdcAllowFail bit
         // is zero.
         Results[PeripheralResult.D_Mismatch | PeripheralResult.A_AdcEnabled] =
            new MismatchInfo(failOnBad, missingOffline);

         Results[PeripheralResult.D_Mismatch | PeripheralResult.B_AdcFailOnError] =
            new MismatchInfo(deviceMismatch, adcOn);

         // Key 0x18: both ADC options are off, so only the plain mismatch warning is given.
         Results[PeripheralResult.D_Mismatch] =
            new MismatchInfo(mismatch);

         //------- peripherals only in the project
         Results[PeripheralResult.D_OfflineOnly | PeripheralResult.B_AdcFailOnError | PeripheralResult.A_AdcEnabled] =
            new MismatchInfo(missingDevice);

         // Key 0x09: the device is missing from the online device while ADC is enabled without
         // fail-on-error.
         Results[PeripheralResult.D_OfflineOnly | PeripheralResult.A_AdcEnabled] =
            new MismatchInfo(failOnBad, download);

         Results[PeripheralResult.D_OfflineOnly | PeripheralResult.B_AdcFailOnError] =
            new MismatchInfo(missingDevice);

         Results[PeripheralResult.D_OfflineOnly] =
            new MismatchInfo(missing);

         //------- peripherals only in the device
         Results[PeripheralResult.D_OnlineOnly] =
            new MismatchInfo(unableOffline);

         //------- temporary peripherals, matching
         Results[PeripheralResult.C_TempPeriph | PeripheralResult.B_AdcFailOnError | PeripheralResult.A_AdcEnabled] =
            new MismatchInfo(failOnBad2)
            {
               AttemptDownload = true
            };

         Results[PeripheralResult.C_TempPeriph | PeripheralResult.A_AdcEnabled] =
            new MismatchInfo
            {
               AttemptDownload = true
            };

         Results[PeripheralResult.C_TempPeriph | PeripheralResult.B_AdcFailOnError] =
            new MismatchInfo(failOnBad2);

         // Key 4: an empty list and no download.
         Results[PeripheralResult.C_TempPeriph] =
            new MismatchInfo();

         //------- temporary peripherals, mismatched
         Results[PeripheralResult.D_Mismatch | PeripheralResult.C_TempPeriph | PeripheralResult.B_AdcFailOnError | PeripheralResult.A_AdcEnabled] =
            new MismatchInfo(failOnBad2, deviceMismatch);

         Results[PeripheralResult.D_Mismatch | PeripheralResult.C_TempPeriph | PeripheralResult.A_AdcEnabled] =
            new MismatchInfo(missingOffline);

         Results[PeripheralResult.D_Mismatch | PeripheralResult.C_TempPeriph | PeripheralResult.B_AdcFailOnError] =
            new MismatchInfo(failOnBad2, deviceMismatch);

         // Temporary devices with both options off report nothing in any match state.
         Results[PeripheralResult.D_Mismatch | PeripheralResult.C_TempPeriph] =
            new MismatchInfo();

         //------- temporary peripherals only in the project
         Results[PeripheralResult.D_OfflineOnly | PeripheralResult.C_TempPeriph | PeripheralResult.B_AdcFailOnError | PeripheralResult.A_AdcEnabled] =
            new MismatchInfo(failOnBad2, missingDevice);

         Results[PeripheralResult.D_OfflineOnly | PeripheralResult.C_TempPeriph | PeripheralResult.A_AdcEnabled] =
            new MismatchInfo(download);

         Results[PeripheralResult.D_OfflineOnly | PeripheralResult.C_TempPeriph | PeripheralResult.B_AdcFailOnError] =
            new MismatchInfo(failOnBad2, missingDevice);

         Results[PeripheralResult.D_OfflineOnly | PeripheralResult.C_TempPeriph] =
            new MismatchInfo();

         //------- temporary peripherals only in the device
         Results[PeripheralResult.D_OnlineOnly | PeripheralResult.C_TempPeriph] =
            new MismatchInfo();

         #endregion
      }

      /// <summary>
      /// Keeps the form and the device access pair for the instance failure tests; the static
      /// members do not use them.
      /// </summary>
      public ValidateDevice(TreeWizardForm apiForm, DeviceAccessAdcDt fullDA)
      {
         m_apiForm = apiForm;
         m_fullDA = fullDA;
      }

      // ---------------------------------------------------------- Public section
      public static string UpdateToDownload(AdcInfo info)
      {
         // UpdateToDownload returns the empty string on success, or the resource text of the first
         // error it meets. Ports handled before that error keep their new results.
         List<int> offlinePorts;
         List<int> onlinePorts;
         int eRetCode;
         string onlineProductCode = string.Empty;
         {
            // allPorts is the out target for both port queries, so the offline list is copied
            // before it is reused for the online query.
            int[] allPorts;
            eRetCode = info.OfflineDA.GetPortsInUse(out allPorts);
            if (eRetCode != DpiErrors.Okay)
               return Resources.Error_Proj;

            int conPort;
            eRetCode = info.OnlineDA.GetConnectedPortValue(out conPort);
            if (eRetCode != DpiErrors.Okay)
               return Resources.Error_Drive;
            // The connected port of the device must equal the project's connected port before any
            // port is compared.
            if (conPort != info.OfflineConnectedPort)
               return Resources.ConnPortMismatch;
            offlinePorts = new List<int>(allPorts);
            eRetCode = info.OnlineDA.GetPortsInUse(out allPorts);
            if (eRetCode != DpiErrors.Okay)
               return Resources.Error_Drive;
            onlinePorts = new List<int>(allPorts);
         }

         foreach (int port in offlinePorts)
         {
            MismatchInfo itemInfo = null;
            // Starts at zero, which is A_AdcDisabled. The flags below are OR'ed into it.
            uint key = (uint)PeripheralResult.A_AdcDisabled;

            // at least should be in the table from our first operation.
            AdcPortInfo basicInfo;
            // Ports that are in the project but have no AdcPortInfo entry are skipped.
            if (info.PortInfo.TryGetValue(port, out basicInfo))
            {
               // add the correct error information
               int vendor, family, config;
               bool hasProductId;
               string productCode, firmware, revision;
               int catalog;
               eRetCode = info.OfflineDA.GetPortDeviceInfo(port, out vendor, out family, out config,
                  out hasProductId, out productCode, out firmware, out catalog, out revision);
               if (eRetCode != DpiErrors.Okay)
                  return Resources.Error_Proj;
               bool found = onlinePorts.Contains(port);
               // IsDlx and IsSafetyCard results are stored on the port info; only the temporary
               // test feeds the key.
               bool temporary = IsTemporaryDevice(vendor, family, config);
               basicInfo.IsDlx = IsDlx(vendor, family, config);
               basicInfo.IsSafetyCard = IsSafetyCard(vendor, family, config);
               key |= (uint)basicInfo.Usage;
               // The connected port is never treated as temporary, even if its identity matches a
               // temporary device.
               if (temporary && (port != info.OfflineConnectedPort))
                  key |= (uint)PeripheralResult.C_TempPeriph;

               if (!found)
                  key |= (uint)PeripheralResult.D_OfflineOnly;
               else
               {
                  int vendorOnline, familyOnline, configOnline;
                  eRetCode = info.OnlineDA.GetPortDeviceInfo(port, out vendorOnline, out familyOnline, out configOnline,
                     out hasProductId, out onlineProductCode, out firmware, out catalog, out revision);
                  if (eRetCode != DpiErrors.Okay)
                     return Resources.Error_Drive;
                  // A match compares only vendor, family and config. Product code, firmware,
                  // catalog and revision do not take part.
                  bool match = (vendor == vendorOnline) && (family == familyOnline) && (config == configOnline);
                  if (!match)
                  {
                     // A mismatch on port 0 or on the connected port ends the whole method with a
                     // message, instead of becoming a table key.
                     if (port == 0)
                        return Resources.PortMismatch;
                     else if (port == info.OfflineConnectedPort)
                        return Resources.ConnPortMismatch;
                     key |= (uint)PeripheralResult.D_Mismatch;
                  }

                  // Port 0, when found online, does not use the table: the download depends only
                  // on the ADC-enabled bit, and fail-on-error is ignored.
                  if (port == 0)
                  {
                     if ((basicInfo.Usage & AdcUsageSetting.A_AdcEnabled) != 0)
                        itemInfo = new MismatchInfo() { AttemptDownload = true };
                     else
                     {
                        itemInfo = new MismatchInfo() { AttemptDownload = false };
                        itemInfo.MisConfig.Add(new MisConfigInfo()
                        {
                           Description = Resources.AdcDisabledForDrive,
                           FullText = Resources.AdcWarning_NoDriveAdc,
                           OptionSetting = AdcUsageSetting.A_AdcEnabled,
                           Owner = basicInfo
                        });
                     }
                  }
               }

               // Example: port 2, ADC enabled, fail-on-error on, not temporary, missing online
               // gives key 1|2|8 = 0x0B, which yields the missingDevice error.
               if (itemInfo == null)
                  itemInfo = Results[(PeripheralResult)key].CloneFormat(basicInfo, port, productCode, onlineProductCode);
               // Copies the result's download flag onto the port; the table entry stays untouched.
               basicInfo.AttemptDownload = itemInfo.AttemptDownload;

               // Clears the problems from any earlier run, so calling this again replaces them
               // instead of adding to them.
               basicInfo.AdcConfigProblems.Clear();
               basicInfo.AdcConfigProblems.AddRange(itemInfo.MisConfig);
            }
         }

         // Walks backwards so that RemoveAt does not shift indexes that are still to be visited.
         // It drops entries marked as not existing offline, such as the online-only entries added
         // by an earlier call.
         for (int i = info.PortInfo.Count - 1; i >= 0; i--)
         {
            if (!info.PortInfo.Values[i].ExistsOffline)
               info.PortInfo.RemoveAt(i);
         }
         // other possibilitiy, online device contains device not in project (besides connected port)
         foreach (int port in onlinePorts)
         { 
            // An online port that the project lacks gets a new entry built only from the device's
            // identity.
            if (!offlinePorts.Contains(port))
            {
               int vendorOnline, familyOnline, configOnline;
               bool hasProductId;
               string productCode;
               string firmware;
               int catalog;
               string revision;
               eRetCode = info.OnlineDA.GetPortDeviceInfo(port, out vendorOnline, out familyOnline, out configOnline, out hasProductId,
                  out productCode, out firmware, out catalog, out revision);
               if (eRetCode != DpiErrors.Okay)
                  return Resources.Error_Drive;

               PeripheralResult key = PeripheralResult.D_OnlineOnly;
               if (IsTemporaryDevice(vendorOnline, familyOnline, configOnline))
                  key |= PeripheralResult.C_TempPeriph;

               // Owner is null and the offline text is empty; the device's product code is trimmed
               // before it is formatted into the text.
               MismatchInfo itemInfo = Results[key].CloneFormat(null, port, string.Empty, productCode.Trim());
               AdcPortInfo usageInfo = new AdcPortInfo(port) { ExistsOffline = false, AttemptDownload = itemInfo.AttemptDownload };
               usageInfo.AdcConfigProblems.AddRange(itemInfo.MisConfig);
               // Setting through the indexer adds the port, or replaces an entry with the same
               // port number.
               info.PortInfo[port] = usageInfo;
            }
         }

         // The empty string tells the caller that every port was processed.
         return string.Empty;
      }

      /// <summary>
      /// Each test returns flags that are OR'ed together. DidYouRemember and TechSupportWizard are
      /// always added, so the result always carries those two hints.
      /// </summary>
      public FailureCases GetFailureModes(DpiMsg writeFailure)
      {
         FailureCases failure = FailureCases.Success;
         failure |= TestParameterWriteFailure(writeFailure);
         failure |= TestPF755Failure(writeFailure);

         failure |= FailureCases.DidYouRemember;
         failure |= FailureCases.TechSupportWizard;
         return failure;
      }

      /// <summary>
      /// Turns a DPI write message into text for the user. The checks run in order and the first
      /// match wins; anything unrecognised falls through to the generic text.
      /// </summary>
      public static string GetWriteDescription(DpiMsg message)
      {
         // Class 0=Identity, Instance 0, attribute: 5=product name, 31=user text
         if ((message.Class == 0) && (message.Instance == 0))
         {
            // Both attributes map to the same user-text message.
            if (message.Attribute == 5 || message.Attribute == 31)
               return Resources.UserText;
         }
         // Write configuration
         // Class 3=Drive, Instance !=0 , attribute 9=Single parameter
         if ((message.Class == 3) && (message.Instance != 0) && (message.Attribute == 9))
         {
            // Host configuration and device parameters are told apart only by the VirtualPort
            // flag, and both show the instance number.
            if (message.VirtualPort)
               return string.Format(Resources.HostConfig_X, message.Instance);
            return string.Format(Resources.Parameter_X, message.Instance);
         }
         // Reset To Factory Defaults
         // Class 3=Drive, instance = 0, attribute = 2
         if ((message.Class == 3) && (message.Instance == 0) && (message.Attribute == 2))
         {
            return Resources.ResetToDflt;
         }
         // Process Display Element
         // Class 0x06, instance != 0, attribute = 0, 6
         if ((message.Class == 6) && (message.Instance != 0) && ((message.Attribute == 0) || (message.Attribute == 6)))
         {
            return string.Format(Resources.ProcDisp_X, message.Instance);
         }
         // Write DeviceLogix programming
         // Class 0x2e, instance != 0, attribute = 2
         if ((message.Class == 0x2e) && (message.Instance != 0) && (message.Attribute == 2))
         {
            return Resources.DeviceLogix;
         }
         // Some other parameter type?
         else
         {
            // Shows the raw class, instance and attribute numbers so that an unknown write can
            // still be identified.
            return string.Format(Resources.UnkWrite, message.Class, message.Instance, message.Attribute);
         }
      }

      #region ------------------------------------------ Private Tests of Failures
      /// <summary>
      /// Reads the project's identity for the failed port. Its return code is not checked, so the
      /// family and config tests use whatever was returned.
      /// </summary>
      private FailureCases TestPF755Failure(DpiMsg writeFailure)
      {
         int vendor, family, config;
         bool virtualPort;
         string productCode;
         string firmware;
         int catalog;
         string revision;
         m_fullDA.OfflineDA.GetPortDeviceInfo((int)writeFailure.PortNumber, out vendor, out family, out config, out virtualPort, out productCode, out firmware, out catalog, out revision);

         // only look at the safety card on a non-host port
         if ((family == 0xa0) && (config == 0x41) &&
            (!writeFailure.VirtualPort))
         {
            // Only writes to a card with family 0xa0 and config 0x41 on a non-host port get the
            // safety checks.
            return TestSafeSpeedMontrFailure(writeFailure);
         }
         return FailureCases.Success;
      }

      /// <summary>
      /// Reads parameters 5 and 6 of the device on the failed port. A value of 1 adds the matching
      /// flag. The two checks are independent, so both flags can be set, and a failed read adds
      /// nothing.
      /// </summary>
      private FailureCases TestSafeSpeedMontrFailure(DpiMsg writeFailure)
      {
         FailureCases failure = FailureCases.Success;
         int mutable;
         if (m_fullDA.OnlineDA.GetParameterValue(new ParameterID((int)writeFailure.PortNumber, 5, ParameterType.RealParameter),
            out mutable) == DpiErrors.Okay)
         {
            if (mutable == 1)
               failure |= FailureCases.UnlockSafetyCard;
         }
         int expert;
         if (m_fullDA.OnlineDA.GetParameterValue(new ParameterID((int)writeFailure.PortNumber, 6, ParameterType.RealParameter),
            out expert) == DpiErrors.Okay)
         {
            if (expert == 1)
               failure |= FailureCases.SafetyCardToProgram;
         }
         return failure;
      }

      /// <summary>
      /// Reads parameter 53 online; a value of 0 suggests turning DeviceLogix off. A failed read
      /// gives Success.
      /// </summary>
      private FailureCases TestDeviceLogixFailure(DpiMsg writeFailure)
      {
         ParameterID programID = new ParameterID((int)writeFailure.PortNumber, 53, ParameterType.RealParameter);
         int value;
         if (m_fullDA.OnlineDA.GetParameterValue(programID, out value) == DpiErrors.Okay)
         {
            if (value == 0)
               return FailureCases.DisableDeviceLogix;
         }
         return FailureCases.Success;
      }

      /// <summary>
      /// Uses the same class, instance and attribute test as the single-parameter case in
      /// GetWriteDescription; any other write gives Success.
      /// </summary>
      private FailureCases TestParameterWriteFailure(DpiMsg writeFailure)
      {
         // applicable only to Parameter Failures
         if ((writeFailure.Class != 3) || (writeFailure.Instance == 0) ||
             (writeFailure.Attribute != 9))
             return FailureCases.Success;

         FailureCases failure = FailureCases.Success;

         // look up from our parameter obd's and see if we have the parameter, and if writable
         bool parameterFound = true;
         // parameterFound starts as true, so if the existence query fails, the write is treated as
         // a parameter that exists and goes to the range test.
         bool parameterForceReadOnly = false;
         ParameterID parameter = new ParameterID((int)writeFailure.PortNumber, (int)writeFailure.Instance, false, writeFailure.VirtualPort);
         if (m_fullDA.OnlineDA.GetDoesParameterExists(parameter, out parameterFound) == DpiErrors.Okay)
         {
            structFullParameterOfflineInfo offline, online;
            if (parameterFound &&
                (m_fullDA.OfflineDA.GetFullParameterOfflineDescription(parameter, out offline) == DpiErrors.Okay) &&
                (m_fullDA.OnlineDA.GetFullParameterOfflineDescription(parameter, out online) == DpiErrors.Okay))
            {
                // Forced read-only means the parameter can be written in the project but not on
                // the device.
                parameterForceReadOnly = offline.descriptorAttributes.bParameterWritableType && (!online.descriptorAttributes.bParameterWritableType);
            }
         }

         // if we don't have the parameter (online parameter list), or we force readonly
         // just check for a device problem.
         if (!parameterFound || parameterForceReadOnly)
         {
            // A parameter that is missing or read-only on the device points to a firmware or
            // database difference rather than a bad value.
            failure |= TestDatabaseProblems(writeFailure);
         }
         // we know that the parameter is writable, so see if it is in the valid range
         else
         {
            failure |= TestParameterInRange(writeFailure, parameter);
         }
         return failure;
      }

      /// <summary>
      /// Uses the first 4, 2 or 1 data bytes in BitConverter's byte order. Two bytes are
      /// sign-extended (FF FF gives -1); a single byte is not. Empty data gives
      /// UnknownWriteFailure.
      /// </summary>
      private FailureCases TestParameterInRange(DpiMsg writeFailure, ParameterID parameter)
      {
         // convert the failure into an integer for simplier handling
         int valueAttempted = 0;
         // assume 32-bit value
         if (writeFailure.Data.Length >= 4)
            valueAttempted = BitConverter.ToInt32(writeFailure.Data, 0);
         // some devices use a 16-bit value
         else if (writeFailure.Data.Length >= 2)
            valueAttempted = BitConverter.ToInt16(writeFailure.Data, 0);
         // highly suspect, but we could have a Boolean value
         else if (writeFailure.Data.Length >= 1)
            valueAttempted = writeFailure.Data[0];
         else
            return FailureCases.UnknownWriteFailure;

         // ChangeValue is always part of the result once a value could be decoded.
         FailureCases failure = FailureCases.ChangeValue;

         // get the parameter's data from the project
         structFullParameterOfflineInfo offlineInfo;
         m_fullDA.OfflineDA.GetFullParameterOfflineDescription(parameter, out offlineInfo);

         // test the value to see if it is in range
         bool parameterInRange = m_fullDA.OfflineDA.IsParameterInRange(parameter, valueAttempted);

         // The project says the value is legal, so the rejection is put down to a catalog (rating)
         // difference between project and device.
         if (parameterInRange)
         {
            // see if the catalog of the project differs from the device
            int vendor, family, config;
            bool virtualPort;
            string productCode;
            int catalogOffline, catalogOnline;
            string firmware, revision;
            m_fullDA.OfflineDA.GetPortDeviceInfo((int)writeFailure.PortNumber, out vendor, out family, out config,
               out virtualPort, out productCode, out firmware, out catalogOffline, out revision);
            m_fullDA.OnlineDA.GetPortDeviceInfo((int)writeFailure.PortNumber, out vendor, out family, out config,
               out virtualPort, out productCode, out firmware, out catalogOnline, out revision);
            if (catalogOffline != catalogOnline)
               failure |= FailureCases.ChangeDriveRating;
         }
         else
         {
            // get the attempted value into a double for simplicity in comparing
            CachedParameter cParameter = m_apiForm.GetCachedParameter(parameter);
            double value;
            // A float parameter's bits are reinterpreted through Int32Float. An unsigned one is
            // widened through UInt32, so -1 becomes 4294967295 before the comparison.
            if (cParameter.pi.enumTypeParameter == eRADrvDataType.eRADrvFloat32)
               value = new Int32Float() { Int32 = valueAttempted }.Float;
            else if (!cParameter.pi.descriptorAttributes.bParameterSignedType)
               value = (UInt32)valueAttempted;
            else
               value = valueAttempted;

            // see if min parameter
            if (offlineInfo.nMinParameterInstance != 0)
            {
               ParameterID minParameter = new ParameterID(parameter.Port, offlineInfo.nMinParameterInstance, parameter.Type);
               // The limit parameter's current cached value is the bound. It is decoded with the
               // same three rules as the attempted value.
               CachedParameter cMinParameter = m_apiForm.GetCachedParameter(parameter.Port, offlineInfo.nMinParameterInstance);
               // assume current value should be in range
               int minValueInt = cMinParameter.InternalValue;
               double minValue;
               if (cMinParameter.pi.enumTypeParameter == eRADrvDataType.eRADrvFloat32)
                  minValue = new Int32Float() { Int32 = minValueInt }.Float;
               else if (!cMinParameter.pi.descriptorAttributes.bParameterSignedType)
                  minValue = (UInt32)minValueInt;
               else
                  minValue = minValueInt;
               // Example: the minimum parameter holds 10 and 5 was attempted, so
               // ChangeLimitParameter_Min is added.
               if (minValue > value)
                  failure |= FailureCases.ChangeLimitParameter_Min;
            }

            // see if max parameter
            if (offlineInfo.nMaxParameterInstance != 0)
            {
               ParameterID maxParameter = new ParameterID(parameter.Port, offlineInfo.nMaxParameterInstance, parameter.Type);
               CachedParameter cMaxParameter = m_apiForm.GetCachedParameter(parameter.Port, offlineInfo.nMaxParameterInstance);
               // assume current value should be in range
               int maxValueInt = cMaxParameter.InternalValue;
               double maxValue;
               if (cMaxParameter.pi.enumTypeParameter == eRADrvDataType.eRADrvFloat32)
                  maxValue = new Int32Float() { Int32 = maxValueInt }.Float;
               else if (!cMaxParameter.pi.descriptorAttributes.bParameterSignedType)
                  maxValue = (UInt32)maxValueInt;
               else
                  maxValue = maxValueInt;
               // Both limit tests can fire together, and if neither does, only ChangeValue
               // remains.
               if (maxValue < value)
                  failure |= FailureCases.ChangeLimitParameter_Max;
            }
         }
         return failure;
      }

      /// <summary>
      /// Compares firmware and revision between project and device for the failed port, and also
      /// for port 0 when the write targeted the host. A read that fails counts as no difference.
      /// </summary>
      private FailureCases TestDatabaseProblems(DpiMsg writeFailure)
      {
         // verify our firmware
         bool found = false;
         string productCode;
         // General purpose device failures here
         int firmOffline, revOffline, firmOnline, revOnline;
         // check overall product info
         if (m_fullDA.OfflineDA.GetProductRev((int)writeFailure.PortNumber, out firmOffline, out revOffline, out productCode) == DpiErrors.Okay)
         {
            if (m_fullDA.OnlineDA.GetProductRev((int)writeFailure.PortNumber, out firmOnline, out revOnline, out productCode) == DpiErrors.Okay)
            {
               if ((firmOffline != firmOnline) || (revOffline != revOnline))
                  found = true;
            }
         }

         // also check if host parameter writes
         if (writeFailure.VirtualPort)
         {
            if (m_fullDA.OfflineDA.GetProductRev(0, out firmOffline, out revOffline, out productCode) == DpiErrors.Okay)
            {
               if (m_fullDA.OnlineDA.GetProductRev(0, out firmOnline, out revOnline, out productCode) == DpiErrors.Okay)
               {
                  if ((firmOffline != firmOnline) || (revOffline != revOnline))
                     found = true;
               }
            }
         }
            
         if (found == true)
         {
            // Any revision difference suggests updating firmware; otherwise the device database
            // files are suggested.
            return FailureCases.UpdateFirmware;
         }
         else
         {
            return FailureCases.UpdateDeviceDatabaseFiles;
         }
      }
      #endregion

      /// <summary>
      /// True only for vendor 1, family 0xa0 and config 0x81.
      /// </summary>
      public static bool IsDlx(int vendor, int family, int config)
      {
         return (vendor == 1) && 
            (family == 0xa0) && 
            (config == 0x81);
      }
      /// <summary>
      /// True only for vendor 1, family 0xa0 and config 0x41, the same family and config that
      /// TestPF755Failure checks.
      /// </summary>
      public static bool IsSafetyCard(int vendor, int family, int config)
      {
         return (vendor == 1) &&
            (family == 0xa0) &&
            (config == 0x41);
      }
      /// <summary>
      /// Temporary identities are recognised only for vendor 1: family 0 with config 19 or 37, or
      /// family 0xff with any config.
      /// </summary>
      public static bool IsTemporaryDevice(int vendor, int family, int config)
      {
         // only bother fixing vendor 1 devices
         if (vendor != 1)
                return false;
         // some temporary device tests...
         if ((family == 0) && (config == 19))
            return true;
         if ((family == 0) && (config == 37))
            return true;
         if (family == 0xff)
            return true;
         return false;
      }
      /// <summary>
      /// Supplies cached parameters and their descriptors for the range test.
      /// </summary>
      private TreeWizardForm m_apiForm;   // access to Parameter Objects
      /// <summary>
      /// Gives the offline (project) and online (device) access objects that the instance tests
      /// compare.
      /// </summary>
      private DeviceAccessAdcDt m_fullDA; // DA's for problem solving
   }

}
