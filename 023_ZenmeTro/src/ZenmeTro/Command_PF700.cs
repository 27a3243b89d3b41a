/*
 * Command_PF700 inherits every Command_PF70 command mask unchanged, adding no members.
 */
namespace ZenmeTro
{
	public class Command_PF700 : Command_PF70
	{
		public Command_PF700()
		{ }
	}
}
