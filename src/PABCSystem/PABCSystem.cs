// A small working replacement for the system unit of the Pascal runtime that this program was
// written against: only the members that Program.cs and CRT_implementation.cs call.
using System;
using System.Collections.Generic;

namespace PABCSystem
{
	public static class PABCSystem
	{
		public static bool IsConsoleApplication;

		public static Dictionary<string, object> __CONFIG__ = new Dictionary<string, object>();

		// Made at start, so Random works before Randomize is called.
		private static System.Random generator = new System.Random();

		/// <summary>
		/// A random number from 0 to n-1.
		/// </summary>
		public static int Random(int n)
		{
			return generator.Next(n);
		}

		public static void Randomize()
		{
			generator = new System.Random();
		}

		/// <summary>
		/// Writes each value in turn, with nothing between them; an object[] passed alone is
		/// written value by value.
		/// </summary>
		public static void Write(params object[] values)
		{
			foreach (object value in values) Console.Write(value);
		}

		public static void writeln(object value)
		{
			Console.WriteLine(value);
		}

		public static void Halt()
		{
			Environment.Exit(0);
		}
	}
}
