/*
 * Command_PF40 reuses Command_PF4's command bits unchanged, adding no members.
 */
namespace ZenmeTro
{
	public class Command_PF40 : Command_PF4
	{
		public Command_PF40()
		{

		}
	}
}
