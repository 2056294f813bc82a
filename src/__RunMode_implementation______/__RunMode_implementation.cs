// A small working replacement for the set-up of the Pascal runtime's run-mode module. The
// program runs as a plain console exe, so there is nothing to set up.
namespace __RunMode_implementation______
{
	public class __RunMode_implementation______
	{
		public static void __InitModule__()
		{
		}
	}
}
