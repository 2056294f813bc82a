// A small working replacement for the CRT unit of the Pascal runtime that this program was
// written against: only the members that Program.cs calls, done with System.Console.
using System;
using System.Collections.Concurrent;
using System.Threading;

namespace CRT
{
	public static class CRT
	{
		public static void TextColor(int c)
		{
			Console.ForegroundColor = CRT_implementation______.CRT_implementation______.IntToConsoleColor(c);
		}

		public static void TextBackground(int c)
		{
			Console.BackgroundColor = CRT_implementation______.CRT_implementation______.IntToConsoleColor(c);
		}

		/// <summary>
		/// Columns and rows count from 1, so GotoXY(1, 1) is the top left corner.
		/// </summary>
		public static void GotoXY(int x, int y)
		{
			Console.SetCursorPosition(x - 1, y - 1);
		}

		public static void ClrScr()
		{
			Console.Clear();
		}

		public static void Delay(int ms)
		{
			Thread.Sleep(ms);
		}

		// Keys typed, in order. Mono's Console.KeyAvailable misses a key that arrived together
		// with the one before it, so one thread reads every key into this queue as it comes.
		private static BlockingCollection<char> keys;

		public static bool KeyPressed()
		{
			if (keys == null)
			{
				keys = new BlockingCollection<char>();
				new Thread(() => { while (true) keys.Add(Console.ReadKey(true).KeyChar); }) { IsBackground = true }.Start();
			}
			return keys.Count > 0;
		}

		/// <summary>
		/// Waits for a key and returns the character typed, without echoing it.
		/// </summary>
		public static char ReadKey()
		{
			KeyPressed();
			return keys.Take();
		}
	}
}
