/*
 * Command_PF_DC takes all Command_PF70 command masks unchanged, defining nothing new.
 */
namespace ZenmeTro
{
	public class Command_PF_DC : Command_PF70
	{
		public Command_PF_DC()
		{

		}
	}
}
