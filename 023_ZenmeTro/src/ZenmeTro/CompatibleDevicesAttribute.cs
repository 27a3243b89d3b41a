using System;
using System.Collections;
using System.Globalization;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace ZenmeTro
{
	/// <summary>
	/// Class attribute used with IRADeviceAccess to define what devices an
	/// implementation of IRADeviceAccess supports.
	/// </summary>
	[AttributeUsage(AttributeTargets.Class)]  
	public class CompatibleDevicesAttribute : System.Attribute
	{
		/// <summary>
		/// Constructor - can be used from .NET Interop COM client to construct a CompatibleDevicesAttribute
		/// objet.
		/// </summary>
		/// <param name="eBrandCode"> Manufacturer code (not validated in
		/// this class).</param>
		/// <param name="eSupportedConnection"> Denotes the means supported to make
		/// connections to the servo device.</param>
		/// <param name="eSupportedAccessModes"> Denotes the supported (read/write?) methods
		/// used to access parameters.</param>
		/// <param name="strCompatibleDevices"> Method by which compatible devices are
		/// communicated. Unpacked to ArrayList of structures by this class; see Device
		/// structure for more information.</param>
		public CompatibleDevicesAttribute( BrandCodes eBrandCode, SupportedConnections eSupportedConnection,
			AccessModes eSupportedAccessModes, string strCompatibleDevices )
		{
			this.eBrandCode				= eBrandCode;
			this.eSupportedConnection	= eSupportedConnection;
			this.eSupportedAccessModes	= eSupportedAccessModes;
			this.strCompatibleDevices   = strCompatibleDevices;

			// Attribute constructors run when the attribute is read through reflection, so any
			// parse error message boxes appear at that moment. Entries that fail are left out of
			// the list and the remaining entries are kept.
			arrayCompatibleDevices = ParseCompatibleDevicesString( strCompatibleDevices );
		}

		/// <summary>
		/// Parses list of servo drive family codes and firmware versions passed as a string
		/// to this class' constructor and builds array of drive capabilities with same (array of Device).
		/// </summary>
		public ArrayList ParseCompatibleDevicesString(string strCompatibleDevices)
		{
			// Builds a fresh list on each call and never touches arrayCompatibleDevices, so
			// calling this on an existing attribute leaves CompatibleDevices unchanged.
			ArrayList arrayCompatibleDevices = new ArrayList();

			// Empty, return empty ArrayList.
			if (strCompatibleDevices == null || strCompatibleDevices.Length < 1)
				return arrayCompatibleDevices;

			// Minimum possible string - "6"
			// Maximum possible string - "-16:3.001:-1:-1,-15:4.001!:-1:-1" (37 characters)
			Regex regexComma = new Regex(",");
			// Splits on every comma. "6,,7" gives an empty middle entry, which the length check
			// below skips.
			String[] validArray = regexComma.Split(strCompatibleDevices);

			String validString;

			foreach (String validString_loopVariable in validArray)
			{
				validString = validString_loopVariable.Trim();

				Device currentDevice;

				// A failing entry is dropped after the quad parser shows its message, and later
				// entries still parse. Example: "6, -15:4.001!" gives two Device entries.
				if (validString.Length > 0 && ParseCompatibleDeviceQuadString(validString, out currentDevice))
				{
					arrayCompatibleDevices.Add(currentDevice);
				}
			}

			return arrayCompatibleDevices;
		}

		/// <summary>
		/// For this driver, ParseCompatibleDevicesString calls this subordinate method to unpack the
		/// drive's list of compatible devices. Note that drives may view one another as compatible because
		/// they share the same chasis code (GVFamilyCode) or the same position in the family continuum
		/// or visa versa. For example, an F1 drive can be viewed by a Compact drive (same position in the
		/// continuum, and the value of -15) as well as a GV Family Code of 17. Vice versa for the
		/// Compact and a GVFamilyCode value of -15.
		/// </summary>
		public bool ParseCompatibleDeviceQuadString(string strCompatibleDevice, out Device device)
		{
			// Initialize
			device.bFWVerIsMinimum	= true;			// Pretty standard case.
			// Every field is set before any return, so the out struct is assigned on every path. A
			// false return still hands back whatever fields were parsed before the failure.
			// Example: "6" alone yields family 6, firmware 0.0, minimum flag true, config -1 and
			// custom -1.
			device.nFamilyCode		= int.MinValue;
			device.dFirmWareVersion	= 0.0;			// "don't care"
			device.nConfigCode		= -1;			// "don't care"
			device.nCustomCode      = -1;     // "don't care"

			// Minimum possible string - "6"
			// Maximum possible string - "-16:3.001:-1:-1" (16 characters)
			if (strCompatibleDevice.Length < 1)
				return false;

			// Break device info character string into tokens
			int nField = 0;
			Regex regexColon = new Regex(":");
			// Fields are positional: family, firmware, config, custom, in that order.
			String[] validArray = regexColon.Split(strCompatibleDevice);

			String strFieldToken;

			foreach(String strFieldToken_loopVariable in validArray)
			{
				strFieldToken = strFieldToken_loopVariable.Trim();

				// A fifth field fails the whole entry, after the first four have already been
				// written into device.
				if (nField > 3)
				{
                    MessageBox.Show(string.Format(My.Resources.ZenmeTroResource.device_4_fields, strCompatibleDevice));
					return false;
				}

				switch (nField)
				{
					case 0:
						try 
						{
							// Base 10 accepts a leading minus sign. Non-numeric text throws and is
							// caught below.
							device.nFamilyCode = Convert.ToInt32(strFieldToken, 10);

							// Check the lower bound of the family code
							if (device.nFamilyCode < 0 && device.nFamilyCode < -16)
							{
                                // Reached only for family codes below -16. Values from -16 up
                                // through any positive number pass.
                                MessageBox.Show(string.Format(My.Resources.ZenmeTroResource.fail_convert_pos, strCompatibleDevice));
								return false;
							}
						}
						catch (Exception ex)
						{
                            MessageBox.Show(string.Format(My.Resources.ZenmeTroResource.fail_convert_exception, strCompatibleDevice, ex));
							return false;
						}
						break;
					case 1:
						try
						{
							// Check for ! in firmware rev 
							String strFWRevision;

							// A trailing '!' marks the version as exact rather than minimum:
							// "4.001!" gives 4.001 with bFWVerIsMinimum false. An empty firmware
							// field, as in "6::-1", makes this index -1; that throws and is caught
							// below.
							if(strFieldToken[strFieldToken.Length - 1] == '!')
							{
								device.bFWVerIsMinimum  = false;
								strFWRevision = strFieldToken.Substring(0, strFieldToken.Length - 1);
							}
							else
							{
								device.bFWVerIsMinimum  = true;
								strFWRevision = strFieldToken;
							}

							// Invariant culture keeps '.' as the decimal separator on every
							// machine. A ',' decimal could never reach here anyway, because commas
							// split the entries first.
							device.dFirmWareVersion = double.Parse(strFWRevision, NumberFormatInfo.InvariantInfo);

							// Check that FirmWareVersion is not negative.
							if (device.dFirmWareVersion < 0)
							{
                                MessageBox.Show(string.Format(My.Resources.ZenmeTroResource.firm_string_not_pos, strFWRevision, strCompatibleDevice));
								return false;
							}
						}
						catch (Exception ex)
						{
                            MessageBox.Show(string.Format(My.Resources.ZenmeTroResource.fail_convert_double_except, strFieldToken, strCompatibleDevice, ex));
							return false;
						}
						break;

					case 2:
						try
						{
							device.nConfigCode = Convert.ToInt32(strFieldToken, 10);
						}
						catch (Exception ex)
						{
                            MessageBox.Show(string.Format(My.Resources.ZenmeTroResource.fail_convert_int_except, strFieldToken, strCompatibleDevice, ex));
							return false;
						}
						break;
					case 3:
						try
						{
							device.nCustomCode = Convert.ToInt32(strFieldToken, 10);
						}
						catch (Exception ex)
						{
                            MessageBox.Show(string.Format(My.Resources.ZenmeTroResource.fail_convert_custom_int, strFieldToken, strCompatibleDevice, ex));
              return false;
						}
						break;

				default:
						break;
				}
				// nField counts every token, including empty ones, so positions stay fixed. In
				// "6::-1" the empty token is still the firmware field.
				nField++;
			}

			return true;
		}

		/// <summary>
		/// Gets the Brand Code for this server.
		/// </summary>
		public  BrandCodes			BrandCode
		{
			get {return eBrandCode;}
		}

		/// <summary>
		/// Gets the Supported Connection type for the drive.
		/// </summary>
		public  SupportedConnections SupportedConnection
		{
			get {return eSupportedConnection;}
		}

		/// <summary>
		/// Gets the AccessMode for the drive.
		/// </summary>
		public AccessModes			AccessMode
		{
			get {return eSupportedAccessModes;}
		}

		/// <summary>
		/// Gets the ArrayList of compatible Devices for this drive.
		/// </summary>
		public ArrayList CompatibleDevices
		{
			// Returns the stored list itself, not a copy, so changes made by a caller are seen by
			// every later reader of this attribute.
			get {return arrayCompatibleDevices;}
		}

		/// <summary>
		/// Gets the CompatibleDevices string that was passed from the software vendor to this driver.
		/// </summary>
		public string CompatibleDevicesString
		{
			get {return strCompatibleDevices;}
		}

		protected BrandCodes				eBrandCode;
		protected SupportedConnections		eSupportedConnection;
		protected AccessModes				eSupportedAccessModes;
		protected System.Collections.ArrayList	arrayCompatibleDevices;
		protected string					strCompatibleDevices;
	}
}
