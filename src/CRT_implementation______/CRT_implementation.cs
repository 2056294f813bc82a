/*
 * Maps color codes 0 to 15 to console colors and holds shared console state: the last key read and
 * a line of blanks. The static constructor first sets the blank line to empty. RunModuleInit only
 * calls __InitModule, which checks for a redirected-I/O type in the running assembly. Without that
 * type, it sets the cursor size and sizes the blank line to the console buffer. With it, it prints
 * a two-line message and halts the program.
 */
using System;
using System.Reflection;
using PABCSystem;
namespace CRT_implementation______
{
	public class CrtModuleAttribute: System.Attribute
	{}
	
	[CrtModule]
	public class CRT_implementation______
	{

		public static char nextkey;

		public static string BlankString;

		/// <summary>
		/// Code n gives the nth ConsoleColor in its declared order, so 9 gives Blue and 15 gives
		/// White; any value outside 0 to 15 throws ArgumentOutOfRangeException naming "c".
		/// </summary>
		public static ConsoleColor IntToConsoleColor(int c)
		{
			ConsoleColor result;
			switch (c)
			{
				case 0: 
					result = ConsoleColor.Black;
					break;
				case 1: 
					result = ConsoleColor.DarkBlue;
					break;
				case 2: 
					result = ConsoleColor.DarkGreen;
					break;
				case 3: 
					result = ConsoleColor.DarkCyan;
					break;
				case 4: 
					result = ConsoleColor.DarkRed;
					break;
				case 5: 
					result = ConsoleColor.DarkMagenta;
					break;
				case 6: 
					result = ConsoleColor.DarkYellow;
					break;
				case 7: 
					result = ConsoleColor.Gray;
					break;
				case 8: 
					result = ConsoleColor.DarkGray;
					break;
				case 9: 
					result = ConsoleColor.Blue;
					break;
				case 10: 
					result = ConsoleColor.Green;
					break;
				case 11: 
					result = ConsoleColor.Cyan;
					break;
				case 12: 
					result = ConsoleColor.Red;
					break;
				case 13: 
					result = ConsoleColor.Magenta;
					break;
				case 14: 
					result = ConsoleColor.Yellow;
					break;
				case 15: 
					result = ConsoleColor.White;
					break;
				default: throw new ArgumentOutOfRangeException("c");
			}
			return result;
		}

		/// <summary>
		/// Keeps BlankString non-null; it stays empty if __InitModule halts on the redirected path.
		/// </summary>
		static CRT_implementation______()
		{
			BlankString = "";
		}



		public static void RunModuleInit() { __InitModule(); }
		public static void __InitModule()
		{
			if (!RedirectIOUnitUsed())
			{
				Console.CursorSize = 15;
				// One column short of the buffer width; a width of 80 gives 79 spaces.
				BlankString = new string(' ', Console.BufferWidth - 1);
			}
			else
			{
				Console.WriteLine("Программу с подключенным модулем CRT нельзя запускать по F9.");
				Console.WriteLine("Запустите программу, используя Shift-F9");
				PABCSystem.PABCSystem.Halt();
			}
		}
		
		/// <summary>
		/// Looks the type up by full name in the executing assembly only, so it is true just when
		/// that type is compiled into the same assembly.
		/// </summary>
		public static bool RedirectIOUnitUsed()
		{
			Type ty = Assembly.GetExecutingAssembly().GetType("__RedirectIOMode.__RedirectIOMode");
			return ty != null;
		}
	}
}
