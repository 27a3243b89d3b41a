/*
 * Defines sixteen command word masks, one per bit from 0x1 to 0x8000, with no two names sharing a
 * bit, so any combination ORs without overlap; for example Start | Forward | Accel_1 = 0x2 | 0x10
 * | 0x100 = 0x112. Each mask appears as a static and as an instance property for ICommand users.
 * Command_PF700, Command_PF700H, Command_PF700S and Command_PF_DC inherit them all.
 */
namespace ZenmeTro
{
	public class Command_PF70 : ICommand
	{

		/*******************************************************/
		/*          PowerFlex 70 Command Bits                  */
		/*******************************************************/
		static public int Stop
		{
			get
			{
				return 0x00000001;
			}
		}

		static public int Start
		{
			get
			{
				return 0x00000002;
			}
		}

		static public int Jog
		{
			get
			{
				return 0x00000004;
			}
		}

		static public int ClearFault
		{
			get
			{
				return 0x00000008;
			}
		}

		static public int Forward
		{
			get
			{
				return 0x00000010;
			}
		}

		static public int Reverse
		{
			get
			{
				return 0x00000020;
			}
		}

		static public int LocalControl
		{
			get
			{
				return 0x00000040;
			}
		}

		static public int MOP_Inc
		{
			get
			{
				return 0x00000080;
			}
		}

		static public int Accel_1
		{
			get
			{
				return 0x00000100;
			}
		}

		static public int Accel_2
		{
			get
			{
				return 0x00000200;
			}
		}

		static public int Decel_1
		{
			get
			{
				return 0x00000400;
			}
		}

		static public int Decel_2
		{
			get
			{
				return 0x00000800;
			}
		}

		/// <summary>
		/// SpdRef_ID_0 to SpdRef_ID_2 occupy the adjacent bits 12, 13 and 14.
		/// </summary>
		static public int SpdRef_ID_0
		{
			get
			{
				return 0x00001000;
			}
		}

		static public int SpdRef_ID_1
		{
			get
			{
				return 0x00002000;
			}
		}

		static public int SpdRef_ID_2
		{
			get
			{
				return 0x00004000;
			}
		}

		static public int MOP_Dec
		{
			get
			{
				return 0x00008000;
			}
		}

		/// <summary>
		/// None is 0, a command word with no bit set.
		/// </summary>
		static public int None
		{
			get
			{
				return 0;
			}
		}

		/// <summary>
		/// The instance properties repeat the hex literals rather than returning the statics, so a
		/// changed mask must be edited in both places to keep them equal.
		/// </summary>
		public int Stop_
		{
			get
			{
				return 0x00000001;
			}
		}

		public int Start_
		{
			get
			{
				return 0x00000002;
			}
		}

		public int Jog_
		{
			get
			{
				return 0x00000004;
			}
		}

		public int ClearFault_
		{
			get
			{
				return 0x00000008;
			}
		}

		public int Forward_
		{
			get
			{
				return 0x00000010;
			}
		}

		public int Reverse_
		{
			get
			{
				return 0x00000020;
			}
		}

		public int LocalControl_
		{
			get
			{
				return 0x00000040;
			}
		}

		public int MOP_Inc_
		{
			get
			{
				return 0x00000080;
			}
		}

		public int Accel_1_
		{
			get
			{
				return 0x00000100;
			}
		}

		public int Accel_2_
		{
			get
			{
				return 0x00000200;
			}
		}

		public int Decel_1_
		{
			get
			{
				return 0x00000400;
			}
		}

		public int Decel_2_
		{
			get
			{
				return 0x00000800;
			}
		}

		public int SpdRef_ID_0_
		{
			get
			{
				return 0x00001000;
			}
		}

		public int SpdRef_ID_1_
		{
			get
			{
				return 0x00002000;
			}
		}

		public int SpdRef_ID_2_
		{
			get
			{
				return 0x00004000;
			}
		}

		public int MOP_Dec_
		{
			get
			{
				return 0x00008000;
			}
		}

		public int None_
		{
			get
			{
				return 0x0;
			}
		}

	}
}
