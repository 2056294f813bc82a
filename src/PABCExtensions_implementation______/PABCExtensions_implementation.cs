// A small working replacement for the set-up of the Pascal runtime's extensions module. This
// program uses none of the extensions, so there is nothing to set up.
namespace PABCExtensions_implementation______
{
	public class PABCExtensions_implementation______
	{
		public static void __InitModule__()
		{
		}
	}
}
