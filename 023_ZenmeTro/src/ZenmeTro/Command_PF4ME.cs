/*
 * Adds MOP_Increment (bit 7, 0x80) and MOP_Decrement (bit 15, 0x8000) to the masks inherited from
 * Command_PF4, each also exposed as an instance property returning the static.
 */
namespace ZenmeTro
{
	public class Command_PF4ME : Command_PF4
	{
		//continue defines...
		/*******************************************************/
		/*          PowerFlex 4M Command Bits                  */
		/*******************************************************/
		static public int MOP_Increment
		{
			get
			{
				return 0x80; //128 decimal
			}
		}

		static public int MOP_Decrement
		{
			get
			{
				return 0x8000; //32768 decimal
			}
		}

		public int MOP_Increment_
		{
			get
			{
				return MOP_Increment;
			}
		}

		public int MOP_Decrement_
		{
			get
			{
				return MOP_Decrement;
			}
		}
	}
}
