/*
 * Tests for the snake game in Program. Most set a game up in Program's static fields through
 * NewGame and call its methods directly, checking the snake arrays, the field and the food
 * afterwards. One test runs the built program in a pseudo-terminal and reads what it prints, and
 * another checks the colour mapping used by CRT.
 */
using System;
using System.Diagnostics;
using System.IO;
using Xunit;
using zmeyka;

namespace Zmeyka.Tests
{
	// Program keeps its game in static fields, so every test here sets a fresh game up first.
	public class ProgramTests
	{
		// A snake of length 8 lying along row 20 from x 10 (tail) to x 17 (head), as RunGame lays it.
		private static void NewGame()
		{
			// Every array is cleared before InitArrays, so nothing from an earlier test carries
			// over.
			Program.md = null;
			Program.m = null;
			Program.zmeyax = null;
			Program.zmeyay = null;
			Program.InitArrays();
			Program.shir = 8;
			Program.score = 0;
			Program.t = 0;
			for (int k = 0; k < 8; k++)
			{
				Program.zmeyax.NullBasedArray[k] = 10 + k;
				Program.zmeyay.NullBasedArray[k] = 20;
			}
			// The food is put far from the snake, so a move eats only when a test sets ex and ey
			// itself.
			Program.ex = 100;
			Program.ey = 100;
		}

		// The built game in a pseudo-terminal of 140 by 135 that script(1) gives it, with no key
		// pressed: the snake runs right into the wall.
		[Fact]
		public void TheGameCountsDownDrawsTheFieldAndIsLostAtTheWall()
		{
			string command = "stty cols 140 rows 135; mono '" + typeof(Program).Assembly.Location + "'";
			// script runs the command in a pseudo-terminal (-c) quietly (-q), flushing output
			// (-f), and returns the child's exit code (-e); its own transcript goes to /dev/null.
			ProcessStartInfo start = new ProcessStartInfo("script", "-qfec \"" + command + "\" /dev/null");
			start.UseShellExecute = false;
			// Input is redirected but nothing is written to it, so no key reaches the game.
			start.RedirectStandardInput = true;
			start.RedirectStandardOutput = true;
			// Under the C locale the glyphs print only through the game's own UTF-8 set-up.
			start.EnvironmentVariables["LC_ALL"] = "C";
			using (Process game = Process.Start(start))
			{
				// ReadToEnd returns only once the game closes its output, so the timed wait just
				// confirms it ended.
				string output = game.StandardOutput.ReadToEnd();
				Assert.True(game.WaitForExit(30000));
				Assert.Contains("3...", output);
				Assert.Contains("2...", output);
				Assert.Contains("0   8   ", output);
				Assert.Contains("▀", output);
				Assert.Contains("Ns ghjbuhfk 0  8", output);
			}
		}

		[Fact]
		public void ChnRefusesWallsAndBodyAndTakesAFreeCell()
		{
			NewGame();
			// Free cells run from x 2 to 127 here; x 1 and 128 and y 1 and 129 are refused, as are
			// the tail (10/20) and head (17/20).
			Assert.True(Program.chn(18, 20));
			Assert.True(Program.chn(127, 127));
			Assert.True(Program.chn(2, 2));
			Assert.False(Program.chn(1, 50));
			Assert.False(Program.chn(50, 1));
			Assert.False(Program.chn(128, 50));
			Assert.False(Program.chn(50, 129));
			Assert.False(Program.chn(10, 20));
			Assert.False(Program.chn(17, 20));
		}

		[Fact]
		public void MsMovesTheSnakeOneCellWithoutFood()
		{
			NewGame();
			// One step right drops the tail cell, so index 0 goes from 10 to 11 and the head index
			// 7 becomes 18/20.
			Program.ms(18, 20);
			Assert.Equal(8, Program.shir);
			Assert.Equal(11, Program.zmeyax.NullBasedArray[0]);
			Assert.Equal(18, Program.zmeyax.NullBasedArray[7]);
			Assert.Equal(20, Program.zmeyay.NullBasedArray[7]);
		}

		[Fact]
		public void EatingGrowsTheSnakeByFourAndPutsNewFoodOnAFreeCell()
		{
			NewGame();
			Program.ex = 18;
			Program.ey = 20;
			// Eating stacks the new cells on the head: indexes 7 to 11 all hold 18/20.
			Program.ms(18, 20);
			Assert.Equal(12, Program.shir);
			for (int k = 7; k < 12; k++)
			{
				Assert.Equal(18, Program.zmeyax.NullBasedArray[k]);
				Assert.Equal(20, Program.zmeyay.NullBasedArray[k]);
			}
			Assert.True(Program.chn(Program.ex, Program.ey));
		}

		private static string Render()
		{
			TextWriter console = Console.Out;
			StringWriter output = new StringWriter();
			// The finally block puts the real console back even if render throws.
			Console.SetOut(output);
			try
			{
				Program.render();
			}
			finally
			{
				Console.SetOut(console);
			}
			return output.ToString();
		}

		[Fact]
		public void RenderDrawsEachPairOfFieldRowsAsOneHalfBlockGlyph()
		{
			NewGame();
			// Each md row r comes from m rows 2r-1 and 2r: 1 over 0 gives ▀, 0 over 2 gives ▄, 1
			// over 1 gives █, and the -1 pairs (-1/0, 0/-1, -1/1, 1/-1) give '1' to '4'.
			Program.m[1].NullBasedArray[0] = 1;
			Program.m[4].NullBasedArray[1] = 2;
			Program.m[5].NullBasedArray[2] = 1;
			Program.m[6].NullBasedArray[2] = 1;
			Program.m[7].NullBasedArray[3] = -1;
			Program.m[10].NullBasedArray[4] = -1;
			Program.m[11].NullBasedArray[5] = -1;
			Program.m[12].NullBasedArray[5] = 1;
			Program.m[13].NullBasedArray[6] = 1;
			Program.m[14].NullBasedArray[6] = -1;
			string first = Render();
			Assert.Equal('▀', Program.md[1].NullBasedArray[0]);
			Assert.Equal('▄', Program.md[2].NullBasedArray[1]);
			Assert.Equal('█', Program.md[3].NullBasedArray[2]);
			Assert.Equal('1', Program.md[4].NullBasedArray[3]);
			Assert.Equal('2', Program.md[5].NullBasedArray[4]);
			Assert.Equal('3', Program.md[6].NullBasedArray[5]);
			Assert.Equal('4', Program.md[7].NullBasedArray[6]);
			Assert.Equal(' ', Program.md[64].NullBasedArray[127]);
			Assert.StartsWith("0   8   10/20     17/20", first);
			// A cell whose state has not changed is not written again.
			Assert.Equal("0   8   10/20     17/20", Render());
		}

		[Fact]
		public void IntToConsoleColorTakesZeroToFifteenOnly()
		{
			// Values 0 to 15 map to the ConsoleColor of the same number; 16 and -1 throw.
			for (int c = 0; c <= 15; c++)
			{
				Assert.Equal((ConsoleColor) c, CRT_implementation______.CRT_implementation______.IntToConsoleColor(c));
			}
			Assert.Throws<ArgumentOutOfRangeException>(() => CRT_implementation______.CRT_implementation______.IntToConsoleColor(16));
			Assert.Throws<ArgumentOutOfRangeException>(() => CRT_implementation______.CRT_implementation______.IntToConsoleColor(-1));
		}
	}
}
