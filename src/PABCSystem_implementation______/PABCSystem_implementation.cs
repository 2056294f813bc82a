// A small working replacement for the set-up of the Pascal runtime's system module: only what
// this program's run needs.
using System;
using System.Text;

namespace PABCSystem_implementation______
{
	public class PABCSystem_implementation______
	{
		/// <summary>
		/// The field is drawn with the half-block glyphs ▀ ▄ █ and read keys may be Cyrillic, so
		/// the console speaks UTF-8 both ways.
		/// </summary>
		public static void __InitModule__()
		{
			Console.OutputEncoding = new UTF8Encoding(false);
			Console.InputEncoding = new UTF8Encoding(false);
		}

		public static void __Finalize__()
		{
			Console.Out.Flush();
		}
	}
}
