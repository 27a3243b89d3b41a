/*
 * Defines the command word bit masks for one drive, exposing each as a static property and again
 * as an instance property with a trailing underscore, so code holding an ICommand reads the same
 * values. Sixteen single-bit masks cover bits 0 through 15, and several names share a bit with
 * another. A command word is built by ORing masks, for example Start | Forward = 2 | 16 = 18.
 */
namespace ZenmeTro
{
	public class Command_PF40P : ICommand
	{
		/*******************************************************/
		/*          PowerFlex 40P Command Bits                  */
		/*******************************************************/
		static public int Stop
		{
			get
			{
				return 1;
			}
		}

		static public int Start
		{
			get
			{
				return 2;
			}
		}

		static public int Jog
		{
			get
			{
				return 4;
			}
		}

		static public int ClearFault
		{
			get
			{
				return 8;
			}
		}

		static public int Forward
		{
			get
			{
				return 16;
			}
		}

		static public int Reverse
		{
			get
			{
				return 32;
			}
		}

		static public int LogicIn1
		{
			get
			{
				return 64;
			}
		}

		static public int LogicIn2
		{
			get
			{
				return 128;
			}
		}

		static public int Accel_1
		{
			get
			{
				return 256;
			}
		}

		/// <summary>
		/// Preset0 is an alias of Accel_1 (bit 8, 256); each Preset, FindHome, HoldStep,
		/// PosRedefine and SyncEnable property returns the same bit as the mask just before it, so
		/// setting one also sets the other.
		/// </summary>
		static public int Preset0
		{
			get
			{
				return Accel_1;
			}
		}

		static public int Accel_2
		{
			get
			{
				return 512;
			}
		}

		static public int Preset1
		{
			get
			{
				return Accel_2;
			}
		}

		static public int Decel_1
		{
			get
			{
				return 1024;
			}
		}

		static public int Preset2
		{
			get
			{
				return Decel_1;
			}
		}

		static public int Decel_2
		{
			get
			{
				return 2048;
			}
		}

		static public int FindHome
		{
			get
			{
				return Decel_2;
			}
		}

		static public int FreqSel1
		{
			get
			{
				return 4096;
			}
		}


		static public int HoldStep
		{
			get
			{
				return FreqSel1;
			}
		}

		static public int FreqSel2
		{
			get
			{
				return 8192;
			}
		}


		static public int PosRedefine
		{
			get
			{
				return FreqSel2;
			}
		}

		static public int FreqSel3
		{
			get
			{
				return 16384;
			}
		}

		static public int SyncEnable
		{
			get
			{
				return FreqSel3;
			}
		}

		/// <summary>
		/// TravDisable is bit 15 (32768), the top bit of a 16-bit word.
		/// </summary>
		static public int TravDisable
		{
			get
			{
				return 32768;
			}
		}

		/// <summary>
		/// None is 0, the empty command word with no bit set.
		/// </summary>
		static public int None
		{
			get
			{
				return 0;
			}
		}

		/// <summary>
		/// Each instance property returns its static counterpart, so changing a static mask changes
		/// the instance value too.
		/// </summary>
		public int Stop_
		{
			get
			{
				return Stop;
			} 
		}

		public int Start_
		{
			get
			{
				return Start;
			}
		}

		public int Jog_
		{
			get
			{
				return Jog;
			}
		}

		public int ClearFault_
		{
			get
			{
				return ClearFault;
			}
		}

		public int Forward_
		{
			get
			{
				return Forward;
			}
		}

		public int Reverse_
		{
			get
			{
				return Reverse;
			}
		}

		public int LogicIn1_
		{
			get
			{
				return LogicIn1;
			}
		}

		public int LogicIn2_
		{
			get
			{
				return LogicIn2;
			}
		}

		public int Accel_1_
		{
			get
			{
				return Accel_1;
			}
		}

		public int Preset0_
		{
			get
			{
				return Preset0;
			}
		}

		public int Accel_2_
		{
			get
			{
				return Accel_2;
			}
		}

		public int Preset1_
		{
			get
			{
				return Preset1;
			}
		}

		public int Decel_1_
		{
			get
			{
				return Decel_1;
			}
		}

		public int Preset2_
		{
			get
			{
				return Preset2;
			}
		}

		public int Decel_2_
		{
			get
			{
				return Decel_2;
			}
		}

		public int FindHome_
		{
			get
			{
				return FindHome;
			}
		}

		public int FreqSel1_
		{
			get
			{
				return FreqSel1;
			}
		}


		public int HoldStep_
		{
			get
			{
				return HoldStep;
			}
		}

		public int FreqSel2_
		{
			get
			{
				return FreqSel2;
			}
		}


		public int PosRedefine_
		{
			get
			{
				return PosRedefine;
			}
		}

		public int FreqSel3_
		{
			get
			{
				return FreqSel3;
			}
		}

		public int SyncEnable_
		{
			get
			{
				return SyncEnable;
			}
		}

		public int TravDisable_
		{
			get
			{
				return TravDisable;
			}
		}

		public int None_
		{
			get
			{
				return None;
			}
		}

	}
}
