/*
 * Reads and caches one port's reference and feedback scaling, and converts between raw drive
 * values and display text. The constructor finds out from the device access object whether the
 * port holds a peripheral, then loads the scaling or falls back to unit scale.
 * GetReferenceOrFeedBackInfo reloads the scaling, with extra steps for a SCANport port 0. The text
 * conversions all read the cached copy. Their SI variants treat a raw value as the bit pattern of
 * a float.
 */
using System;
using System.Text;
using ZenmeTro;
using System.Globalization;

namespace ZenmeTro
{
    public abstract class StatusAcquisition
    {
        private DeviceAccess m_DeviceAccess;
        private bool m_bIsPeripheral;
        int m_nPortNumber;
        StructReferenceOrFeedBackInfo m_RefAndFdbkInfo;
        /// <summary>
        /// Overwritten on every GetReferenceOrFeedBackInfo call, whatever that call returns.
        /// </summary>
        StructSIReferenceOrFeedBackInfo m_SIRefAndFdbkInfo;

        public abstract int StartUpdates();

        public abstract int StopUpdates();

        public abstract int GetStatusText(out String strStatusText);

        protected StatusAcquisition(DeviceAccess DA, int portNumber)
        {
            m_DeviceAccess = DA;
            m_nPortNumber = portNumber;
            m_bIsPeripheral = false;

            int nKey;
            int nMejorPlus;
            int nMinor;
            bool bDynamic;
            String strProductName;
            String strProductDescription;

            // A failed device query makes construction throw, carrying the access object's last
            // error text.
            if (m_DeviceAccess.GetPortDeviceInfo(
                m_nPortNumber,
                out nKey,
                out nMejorPlus,
                out nMinor,
                out bDynamic,
                out strProductName,
                out strProductDescription) != DpiErrors.Okay)
                 throw new System.Exception(m_DeviceAccess.LastError);

            ProductOptionSupportBits bits;
            // A major value of 0 also counts as a peripheral and skips the support-bit query.
            if (nMejorPlus == 0 || nMejorPlus == 255) // Mask 255 is defined as Peripheral Device per EDS Spec.
                m_bIsPeripheral = true;
            else
            {
                if (m_DeviceAccess.GetPortDeviceSupportBits(m_nPortNumber, out bits) != DpiErrors.Okay)
                    throw new System.Exception(m_DeviceAccess.LastError);

                if (bits.DeviceIsPeripheral)
                    m_bIsPeripheral = true;
            }

            StructReferenceOrFeedBackInfo tempRefAndFeedbackInfo = new StructReferenceOrFeedBackInfo();
            // For a peripheral the read is skipped and the struct starts zeroed; after a failed
            // read the returned struct is taken. In both cases unit scale is forced so that the
            // conversions get nonzero factors.
            if (IsPeripheral || (GetReferenceOrFeedBackInfo(out tempRefAndFeedbackInfo) != DpiErrors.Okay))
            {
                m_RefAndFdbkInfo = tempRefAndFeedbackInfo;
                m_RefAndFdbkInfo.nFeedbackBase = 1;
                m_RefAndFdbkInfo.nFeedbackDivisor = 1;
                m_RefAndFdbkInfo.nFeedbackMutiplier = 1;
                m_RefAndFdbkInfo.nRefBase = 1;
                m_RefAndFdbkInfo.nRefDivisor = 1;
                m_RefAndFdbkInfo.nRefMultiplier = 1;
            }
        }

        public bool IsPeripheral
        {
            get { return (m_bIsPeripheral); }
        }

        public StructReferenceOrFeedBackInfo Last_ReferenceAndFeedbackInfo
        {
            get { return (m_RefAndFdbkInfo); }
        }

        public StructSIReferenceOrFeedBackInfo Last_SIReferenceAndFeedbackInfo
        {
            get { return m_SIRefAndFdbkInfo; }
        }

        public int PortNumber
        {
            get { return (m_nPortNumber); }
        }

        public int GetReferenceOrFeedBackInfo(out StructReferenceOrFeedBackInfo structRefenceFeedBackInfo)
        {
            // The result is cached only on success. Later steps change the cache but never the
            // caller's out copy, so the two can differ.
            int nResult = m_DeviceAccess.GetReferenceOrFeedBackInfo(PortNumber, out structRefenceFeedBackInfo);
            ProtocolFlags protocol = ProtocolFlags.NONE;
            try
            {
                if (nResult == DpiErrors.Okay)
                {
                    //Save a local copy
                    m_RefAndFdbkInfo = structRefenceFeedBackInfo;
                }

                //Update Feedback scaling information if protocol is SCANport and this is the HIM
                if ((m_DeviceAccess.GetProtocol(out protocol) == DpiErrors.Okay) &&
                (protocol == ProtocolFlags.SCANport) && (PortNumber == 0))
                {
                    bool bOnline = false;

                    if ((m_DeviceAccess.IsDeviceOnline(out bOnline) == DpiErrors.Okay) && (bOnline != false))
                    {
                        // Queries the port with fixed arguments and reads the first two reply
                        // bytes as a parameter number; a failure throws.
                        byte[] data = new byte[50];
                        int dataSize = 0;
                        nResult = m_DeviceAccess.SendGeneric(PortNumber, 0, 2, 0, 0, ref data, ref dataSize);
                        if ((nResult != DpiErrors.Okay) || (dataSize < 2))
                            throw new Exception(m_DeviceAccess.LastError);

                        int nGlobalID = BitConverter.ToUInt16(data, 0);
                        // Zero is no parameter. nResult is set to -1 first, so the finally block
                        // sees a failure and fills in defaults as the exception leaves.
                        if (nGlobalID < 1)
                        {
                            nResult = -1;
                            throw new Exception();
                        }

                        structFullParameterInfo fullParamInfo;
                        nResult = m_DeviceAccess.GetFullParameterDescription(PortNumber, nGlobalID, out fullParamInfo);
                        if (nResult != DpiErrors.Okay)
                            throw new Exception(m_DeviceAccess.LastError);

                        // A zero base, multiplier or divisor is taken as 1, because the text
                        // conversions multiply and divide by them.
                        m_RefAndFdbkInfo.nFeedbackBase = (fullParamInfo.nBase == 0) ? (short) 1 : fullParamInfo.nBase;
                        m_RefAndFdbkInfo.nFeedbackMutiplier = (fullParamInfo.nMultiplier == 0) ? (short) 1 : fullParamInfo.nMultiplier;
                        m_RefAndFdbkInfo.nFeedbackDivisor = (fullParamInfo.nDivisor == 0) ? (short) 1 : fullParamInfo.nDivisor;
                        m_RefAndFdbkInfo.nFeedbackOffset = fullParamInfo.nOffset;
                        m_RefAndFdbkInfo.nFeedbackMinValue = fullParamInfo.nMinValue;
                        m_RefAndFdbkInfo.nFeedbackMaxValue = fullParamInfo.nMaxValue;
                    }
                    else
                    {
                        //Drive wasn't connected so use the default values
                        m_RefAndFdbkInfo.nFeedbackBase = 1;
                        m_RefAndFdbkInfo.nFeedbackMutiplier = 1;
                        m_RefAndFdbkInfo.nFeedbackDivisor = 1;
                        m_RefAndFdbkInfo.nFeedbackOffset = 0;
                        m_RefAndFdbkInfo.nFeedbackMinValue = int.MinValue;
                        m_RefAndFdbkInfo.nFeedbackMaxValue = int.MaxValue;
                    }

                    //Set Reference Scaling always
                    m_RefAndFdbkInfo.nRefBase = 1;
                    m_RefAndFdbkInfo.nRefDivisor = 1;
                    m_RefAndFdbkInfo.nRefMultiplier = 1;
                    m_RefAndFdbkInfo.nRefMinValue = 0;
                    m_RefAndFdbkInfo.nRefMaxValue = 0x7fff;
                }
            }
            finally
            {
                // fill in default so that we have something to use
                if (IsPeripheral || (nResult != DpiErrors.Okay))
                {
                    // This also runs while an exception is leaving the method. The feedback offset
                    // and limits keep whatever they held.
                    m_RefAndFdbkInfo.nFeedbackBase = 1;
                    m_RefAndFdbkInfo.nFeedbackDivisor = 1;
                    m_RefAndFdbkInfo.nFeedbackMutiplier = 1;
                    m_RefAndFdbkInfo.nRefBase = 1;
                    m_RefAndFdbkInfo.nRefDivisor = 1;
                    m_RefAndFdbkInfo.nRefMultiplier = 1;
                    m_RefAndFdbkInfo.nRefMinValue = 0;
                    m_RefAndFdbkInfo.nRefMaxValue = 0x7fff;
                }
            }
            //Ignore result this would include discovered peripheral information
            //even if bad we want to ignore it.
            m_DeviceAccess.GetSIReferenceOrFeedBackInfo(0, out m_SIRefAndFdbkInfo);

            return (nResult);
        }

        public int GetLogicStatusAndFeedback(out int nLogicStatusValue, out int nFeedBackValue)
        {
            return (m_DeviceAccess.GetLogicStatusAndFeedBack(PortNumber, out nLogicStatusValue, out nFeedBackValue));
        }

        public int TextToReference(String strReference)
        {
            return TextToReference(strReference,false);
        }

        public int TextToReference(String strReference, bool isSIConnection)
        {
            int nValue = 0;
            // Bits 12 to 14 of the descriptor hold the number of decimal places, from 0 to 7; for
            // example 0x2000 gives 2.
            int decimals = (Last_ReferenceAndFeedbackInfo.BOOLArrayRefDescriptor & 0x7000) >> 12;

            double dvalue;

            // Parsing uses the current culture's separators, and text that cannot be parsed
            // throws.
            if (!double.TryParse(
                strReference,
                NumberStyles.Float,
                global::System.Globalization.NumberFormatInfo.CurrentInfo,
                out dvalue))
                throw new System.Exception();


            // A zero multiplier or base would divide by zero below, so it throws instead. The
            // factors are cast to ushort, so a negative short is read unsigned, for example -1 as
            // 65535.
            if (Last_ReferenceAndFeedbackInfo.nRefMultiplier != 0 &&
                Last_ReferenceAndFeedbackInfo.nRefBase != 0)
            {
               if (isSIConnection)
               {
                   // The scaled float's bit pattern, not its numeric value, becomes the reference;
                   // with unit scale and zero offset, 1.0 gives 0x3F800000.
                   float fval = (float)dvalue;
                   nValue = (int)ConvertFloatToIntBitwise((fval * (ushort)Last_ReferenceAndFeedbackInfo.nRefDivisor /
                        (ushort)Last_ReferenceAndFeedbackInfo.nRefMultiplier /
                        (ushort)Last_ReferenceAndFeedbackInfo.nRefBase)-Last_ReferenceAndFeedbackInfo.nRefOffset);
               }
               else
               {
                   // The text is shifted by the decimals, then rounded to an integer. For example,
                   // "12.34" with 2 decimals gives 1234.
                   float fValue = (Int32)Math.Round(dvalue * Math.Pow(10, decimals), MidpointRounding.AwayFromZero);

                   // Worked example: 1234 with divisor 10, multiplier 1, base 2 and offset 0 gives
                   // 1234*10/1/2 = 6170. The cast truncates toward zero.
                   nValue = (Int32)(fValue * (ushort)Last_ReferenceAndFeedbackInfo.nRefDivisor /
                            (ushort)Last_ReferenceAndFeedbackInfo.nRefMultiplier /
                            (ushort)Last_ReferenceAndFeedbackInfo.nRefBase - Last_ReferenceAndFeedbackInfo.nRefOffset);
               }

            }
            else
                throw new System.Exception();

            return (nValue);
        }

        /// <summary>
        /// Used to convert an integer to a floating point number. This method should only be used for
        /// SI connections.
        /// </summary>
        /// <param name="i">the integer to convert from</param>
        /// <returns>the floating point number which is bitwise equivalent to the <c>Int32</c> passed in.</returns>
        public float ConvertIntToFloatBitwise(Int32 i)
        {
            float f;
            // Clearing the sign bit and then negating gives the same float as reading all 32 bits,
            // because a float's sign is that bit.
            if ((i & 0x80000000) == 0x80000000)
            {
                i = (i & 0x7fffffff);
                f = BitConverter.ToSingle(BitConverter.GetBytes(i), 0);
                f = -f;
            }
            else
            {
                f = BitConverter.ToSingle(BitConverter.GetBytes(i), 0);
            }
            return f; 
        }


        /// <summary>
        /// Converts a floating point number to an integer without changing the bitwise value. This is
        /// is intended to be use on floating point numbers used for SI connections.
        /// </summary>
        /// <param name="f">the number to convert</param>
        /// <returns>the resulting integer value of the conversion</returns>
        public Int32 ConvertFloatToIntBitwise(float f)
        {
            // Reinterprets the four bytes; for example 1.0f becomes 0x3F800000.
            return BitConverter.ToInt32(BitConverter.GetBytes(f), 0); 
        }

        public String ReferenceToText(Int32 nReference)
        {
            return ReferenceToText(nReference, false);
        }

        public String ReferenceToText(Int32 nReference, bool isSIConnection)
        {
            Int32 decimals = (Last_ReferenceAndFeedbackInfo.BOOLArrayRefDescriptor & 0x7000) >> 12;

            // Only the divisor is checked; a zero multiplier or base just yields zero.
            if (Last_ReferenceAndFeedbackInfo.nRefDivisor == 0) throw new System.Exception();
            Int32 val = 0;
            float f = 0;
            
            double result = 0.0d;

            if (isSIConnection)
            {
               // The float equivalent of the integer formula. Float division keeps the fraction,
               // so the rounding is left to the format.
               f = (((ConvertIntToFloatBitwise(nReference) + 
                        Last_ReferenceAndFeedbackInfo.nRefOffset) *
                        (ushort)Last_ReferenceAndFeedbackInfo.nRefMultiplier *
                        (ushort)Last_ReferenceAndFeedbackInfo.nRefBase)) /
                        (ushort)Last_ReferenceAndFeedbackInfo.nRefDivisor;
                result = f;
            }
            else
            {
                // The integer form of (raw + offset) * multiplier * base / divisor, with half the
                // divisor added so that positive halves round up. Raw 6170, offset 0, multiplier
                // 1, base 2 and divisor 10 give (12340 + 5) / 10 = 1234, which prints as 12.34
                // with 2 decimals.
                val = ((nReference +
                    Last_ReferenceAndFeedbackInfo.nRefOffset) *
                    (ushort)Last_ReferenceAndFeedbackInfo.nRefMultiplier *
                    (ushort)Last_ReferenceAndFeedbackInfo.nRefBase) +
                    ((ushort)Last_ReferenceAndFeedbackInfo.nRefDivisor / 2);

                val = val / (ushort)Last_ReferenceAndFeedbackInfo.nRefDivisor;
           
            
                if (Math.Pow(10, decimals) != 0)
                    result = ((double)val / (double)Math.Pow(10, decimals));
                else
                    throw new System.Exception();
            }

            // Builds one zero per decimal place, for example "0.00" for 2 places, and ToString
            // rounds to that many places.
            StringBuilder format = new StringBuilder(0x10);
            format.Append("0.");
            for (int i = 0; i < decimals; i++)
                format.Append("0");

            String strReference = result.ToString(format.ToString());
            
            return (strReference);    
        }

        public String FeedbackToText(Int32 nFeedback)
        {
            return FeedbackToText(nFeedback, false);
        }

        public String FeedbackToText(Int32 nFeedback, bool isSIConnection)
        {
            if (Last_ReferenceAndFeedbackInfo.nFeedbackDivisor == 0) throw new System.Exception();

            Int32 decimals = (Last_ReferenceAndFeedbackInfo.BOOLArrayFeedbackDescriptor & 0x7000) >> 12;
            Int32 val = 0;
            float f = 0;
            double result = 0.0d;

            if (isSIConnection)
            {
                // For this client type in SI mode, the decimal count comes from the cached SI info
                // instead of from the descriptor.
                if (m_DeviceAccess.ClientAppType == eClientApp.DriveExplorer)
                {
                   decimals = Last_SIReferenceAndFeedbackInfo.nFeedbackMaxDecimals;
                }

               f = (((ConvertIntToFloatBitwise(nFeedback) +
                        Last_ReferenceAndFeedbackInfo.nFeedbackOffset) *
                        (ushort)Last_ReferenceAndFeedbackInfo.nFeedbackMutiplier *
                        (ushort)Last_ReferenceAndFeedbackInfo.nFeedbackBase)) /
                        (ushort)Last_ReferenceAndFeedbackInfo.nFeedbackDivisor;

               result = f;
            }
            else
            {
                // Raw 1500, offset 0 and unit factors with 1 decimal give 1500 / 10 = 150.0.
                val = ((nFeedback +
                    Last_ReferenceAndFeedbackInfo.nFeedbackOffset) *
                    (ushort)Last_ReferenceAndFeedbackInfo.nFeedbackMutiplier *
                    (ushort)Last_ReferenceAndFeedbackInfo.nFeedbackBase) +
                    ((ushort)Last_ReferenceAndFeedbackInfo.nFeedbackDivisor / 2);

                val = val / (ushort)Last_ReferenceAndFeedbackInfo.nFeedbackDivisor;

                if (Math.Pow(10, decimals) != 0)
                    result = (double)val / Math.Pow(10, decimals);
                else
                    throw new System.Exception();
            }

            StringBuilder format = new StringBuilder(0x10);
            format.Append("0.");
            for (int i = 0; i < decimals; i++)
                format.Append("0");

            String strReference = result.ToString(format.ToString());

            return (strReference);
        }

    }
}
