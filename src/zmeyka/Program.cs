/*
 * Runs a console snake game on a 128 by 128 field. RunGame places the snake and the food, then on
 * each tick reads a key, picks the next head cell, and calls ms to shift the body and grow it when
 * the food is reached. chn decides whether a cell is free, which ends the game on a hit and also
 * filters food positions. Each tick stamps the body into the shared matrix m, calls render to draw
 * it, then erases the body from m again. Main has to call InitRuntime and InitArrays before
 * RunGame, because the game indexes the static buffers directly.
 */
using System;
using System.Numerics;
using CRT;
using System.Media;
using System.Runtime.CompilerServices;

namespace zmeyka
{
	public class Program
	{
		/// <summary>
		/// Holds the character last drawn at each console cell, indexed md[row] then column minus
		/// one. render compares against it so that only changed cells are rewritten.
		/// </summary>
		public static ScreenBuffer md;
		/// <summary>
		/// Field cells, indexed m[y] then x minus one. A value of 0 is empty, a positive value is
		/// wall or body (head is 2), and -1 is food.
		/// </summary>
		public static FieldMatrix m;
		/// <summary>
		/// zmeyax and zmeyay are parallel coordinate arrays. Index 0 holds the tail and index shir
		/// - 1 holds the head.
		/// </summary>
		public static IntBuffer zmeyax;
		public static IntBuffer zmeyay;
		public static int shir;
		public static int score;
		public static int i;
		public static int j;
		/// <summary>
		/// Counts pause iterations, and the pause loop shows it on screen.
		/// </summary>
		public static int pas;
		/// <summary>
		/// Speed divisor, either 1 or 10, that the space key toggles.
		/// </summary>
		public static int sp;
		public static int nx;
		public static int ny;
		/// <summary>
		/// Once shir reaches this length, the main loop stops without a death.
		/// </summary>
		public static int lim;
		public static int ex;
		public static int ey;
		/// <summary>
		/// Direction of travel: 1 is x+1, 2 is x-1, 3 is y-1, 4 is y+1.
		/// </summary>
		public static byte nap;
		/// <summary>
		/// Mode: 0 is normal, 2 draws in random colours, and 4 advances one tick per key press.
		/// </summary>
		public static byte t;
		public static bool death;
		public static char key;
		public static bool initialized = false;

		/// <summary>
		/// Order matters: runtime modules and the buffers must exist before RunGame touches them,
		/// and finalization runs after the game ends.
		/// </summary>
		public static void Main()
		{
			InitRuntime();
			InitArrays();
			RunGame();
			PABCSystem_implementation______.PABCSystem_implementation______.__Finalize__();
		}

		/// <summary>
		/// Returns false if (x, y) lies on any of the shir snake cells, the head included, or
		/// outside the range 2..127 on either axis. Collisions with the border come from this range
		/// test, not from the walls stored in m.
		/// </summary>
		public static bool chn(int x, int y)
		{
			bool free = true;
			for (int k = 1; k <= shir; k++)
			{
				if (x == zmeyax.NullBasedArray[k - 1] && y == zmeyay.NullBasedArray[k - 1]) free = false;
			}
			if (free)
			{
				if (x <= 1 || y <= 1 || x >= 128 || y >= 128) free = false;
			}
			return free;
		}

		public static void render()
		{
			// In any nonzero mode, each frame picks a random text colour from 1 to 15.
			if (t != 0)
			{
				CRT.CRT.TextColor(1 + PABCSystem.PABCSystem.Random(15));
			}
			CRT.CRT.GotoXY(2, 2);
			// Status line: score, length, then tail x/y and head x/y.
			PABCSystem.PABCSystem.Write(score, "   ", shir, "   ", zmeyax.NullBasedArray[0], '/', zmeyay.NullBasedArray[0],
				"     ", zmeyax.NullBasedArray[shir - 1], '/', zmeyay.NullBasedArray[shir - 1]);
			for (byte row = 1; row <= 64; row++)
			{
				for (byte col = 1; col <= 128; col++)
				{
					int top = m[row * 2 - 1].NullBasedArray[col - 1];
					int bottom = m[row * 2].NullBasedArray[col - 1];
					// The md check skips cells that already show the wanted glyph, so a static
					// frame writes nothing.
					if (top == 0 && bottom == 0 && md[row].NullBasedArray[col - 1] != ' ')
					{
						md[row].NullBasedArray[col - 1] = ' ';
						CRT.CRT.GotoXY(col + 1, row + 2);
						PABCSystem.PABCSystem.Write(' ');
					}
					if (top > 0 && bottom == 0 && md[row].NullBasedArray[col - 1] != '▀')
					{
						md[row].NullBasedArray[col - 1] = '▀';
						CRT.CRT.GotoXY(col + 1, row + 2);
						PABCSystem.PABCSystem.Write('▀');
					}
					if (top == 0 && bottom > 0 && md[row].NullBasedArray[col - 1] != '▄')
					{
						md[row].NullBasedArray[col - 1] = '▄';
						CRT.CRT.GotoXY(col + 1, row + 2);
						PABCSystem.PABCSystem.Write('▄');
					}
					if (top > 0 && bottom > 0 && md[row].NullBasedArray[col - 1] != '█')
					{
						md[row].NullBasedArray[col - 1] = '█';
						CRT.CRT.GotoXY(col + 1, row + 2);
						PABCSystem.PABCSystem.Write('█');
					}
					// Food halves are drawn in red. The cache stores '1' to '4' rather than the
					// glyph, so a red half and a plain half never look identical to the cache.
					if (top == -1 && bottom == 0 && md[row].NullBasedArray[col - 1] != '1')
					{
						md[row].NullBasedArray[col - 1] = '1';
						CRT.CRT.GotoXY(col + 1, row + 2);
						CRT.CRT.TextColor(12);
						PABCSystem.PABCSystem.Write('▀');
						CRT.CRT.TextColor(0);
					}
					if (top == 0 && bottom == -1 && md[row].NullBasedArray[col - 1] != '2')
					{
						md[row].NullBasedArray[col - 1] = '2';
						CRT.CRT.GotoXY(col + 1, row + 2);
						CRT.CRT.TextColor(12);
						PABCSystem.PABCSystem.Write('▄');
						CRT.CRT.TextColor(0);
					}
					// When food and body share a cell, the background switches to black for that
					// glyph, and the default black on white is restored afterwards.
					if (top == -1 && bottom > 0 && md[row].NullBasedArray[col - 1] != '3')
					{
						md[row].NullBasedArray[col - 1] = '3';
						CRT.CRT.GotoXY(col + 1, row + 2);
						CRT.CRT.TextColor(12);
						CRT.CRT.TextBackground(0);
						PABCSystem.PABCSystem.Write('▀');
						CRT.CRT.TextColor(0);
						CRT.CRT.TextBackground(15);
					}
					if (top > 0 && bottom == -1 && md[row].NullBasedArray[col - 1] != '4')
					{
						md[row].NullBasedArray[col - 1] = '4';
						CRT.CRT.GotoXY(col + 1, row + 2);
						CRT.CRT.TextColor(12);
						CRT.CRT.TextBackground(0);
						PABCSystem.PABCSystem.Write('▄');
						CRT.CRT.TextColor(0);
						CRT.CRT.TextBackground(15);
					}
				}
			}
			// Parks the cursor past the field after drawing.
			CRT.CRT.GotoXY(129, 2);
		}

		/// <summary>
		/// Moves the snake by dropping the tail at index 0, shifting every entry down one slot and
		/// writing (x, y) as the new head.
		/// </summary>
		public static void ms(int x, int y)
		{
			for (int k = 1; k <= shir; k++)
			{
				zmeyax.NullBasedArray[k - 1] = zmeyax.NullBasedArray[k];
				zmeyay.NullBasedArray[k - 1] = zmeyay.NullBasedArray[k];
			}
			zmeyax.NullBasedArray[shir - 1] = x;
			zmeyay.NullBasedArray[shir - 1] = y;
			// When the head reaches the food, length grows by 4 and all four new slots copy the
			// head. For example, with shir 8 the slots 8..11 are filled and the head stays at
			// index 11. The stacked copies separate over the next moves as the tail shifts away.
			if (x == ex && y == ey)
			{
				shir = shir + 4;
				score = score + 1;
				zmeyax.NullBasedArray[shir - 3 - 1] = x;
				zmeyay.NullBasedArray[shir - 3 - 1] = y;
				zmeyax.NullBasedArray[shir - 2 - 1] = x;
				zmeyay.NullBasedArray[shir - 2 - 1] = y;
				zmeyax.NullBasedArray[shir - 1 - 1] = x;
				zmeyay.NullBasedArray[shir - 1 - 1] = y;
				zmeyax.NullBasedArray[shir - 1] = x;
				zmeyay.NullBasedArray[shir - 1] = y;
				// Random(128) + 2 yields 2..129, and chn rejects 128 and 129 as well as snake
				// cells, so the loop retries until it finds a free interior cell.
				ex = PABCSystem.PABCSystem.Random(128) + 2;
				ey = PABCSystem.PABCSystem.Random(128) + 2;
				while (true)
				{
					if (chn(ex, ey))
					{
						break;
					}
					ex = PABCSystem.PABCSystem.Random(128) + 2;
					ey = PABCSystem.PABCSystem.Random(128) + 2;
				}
			}
		}

		public static void RunGame()
		{
			sp = 1;
			lim = 64;
			death = false;
			shir = 8;
			// The starting snake lies horizontally, with the tail at x0 and the head at x0+7, and
			// nap 1 moves it to the right. This position is drawn before Randomize is called.
			zmeyax.NullBasedArray[0] = PABCSystem.PABCSystem.Random(64) + 20;
			zmeyay.NullBasedArray[0] = PABCSystem.PABCSystem.Random(64) + 3;
			zmeyax.NullBasedArray[1] = zmeyax.NullBasedArray[0] + 1;
			zmeyay.NullBasedArray[1] = zmeyay.NullBasedArray[0];
			zmeyax.NullBasedArray[2] = zmeyax.NullBasedArray[0] + 2;
			zmeyay.NullBasedArray[2] = zmeyay.NullBasedArray[0];
			zmeyax.NullBasedArray[3] = zmeyax.NullBasedArray[0] + 3;
			zmeyay.NullBasedArray[3] = zmeyay.NullBasedArray[0];
			zmeyax.NullBasedArray[4] = zmeyax.NullBasedArray[0] + 4;
			zmeyay.NullBasedArray[4] = zmeyay.NullBasedArray[0];
			zmeyax.NullBasedArray[5] = zmeyax.NullBasedArray[0] + 5;
			zmeyay.NullBasedArray[5] = zmeyay.NullBasedArray[0];
			zmeyax.NullBasedArray[6] = zmeyax.NullBasedArray[0] + 6;
			zmeyay.NullBasedArray[6] = zmeyay.NullBasedArray[0];
			zmeyax.NullBasedArray[7] = zmeyax.NullBasedArray[0] + 7;
			zmeyay.NullBasedArray[7] = zmeyay.NullBasedArray[0];
			// Border walls are marked in m only so that render can draw them.
			for (i = 1; i <= 128; i++)
			{
				m[i].NullBasedArray[0] = 1;
				m[i].NullBasedArray[127] = 1;
				m[128].NullBasedArray[i - 1] = 1;
				m[1].NullBasedArray[i - 1] = 1;
			}
			nap = 1;
			PABCSystem.PABCSystem.Randomize();
			ex = PABCSystem.PABCSystem.Random(128) + 2;
			ey = PABCSystem.PABCSystem.Random(128) + 2;
			while (true)
			{
				if (chn(ex, ey))
				{
					break;
				}
				ex = PABCSystem.PABCSystem.Random(128) + 2;
				ey = PABCSystem.PABCSystem.Random(128) + 2;
			}
			CRT.CRT.TextColor(0);
			CRT.CRT.TextBackground(15);
			CRT.CRT.ClrScr();
			PABCSystem.PABCSystem.writeln("3...");
			CRT.CRT.Delay(500);
			CRT.CRT.ClrScr();
			PABCSystem.PABCSystem.writeln("2...");
			CRT.CRT.Delay(500);
			CRT.CRT.ClrScr();
			PABCSystem.PABCSystem.writeln('1');
			CRT.CRT.Delay(1000);
			CRT.CRT.GotoXY(1, 1);
			PABCSystem.PABCSystem.writeln(' ');
			if (t != 4)
			{
				// The loop ends either through the death break or when the length reaches lim, and
				// the two outcomes print different messages.
				while (shir < lim)
				{
					CRT.CRT.TextColor(0);
					CRT.CRT.TextBackground(15);
					if (CRT.CRT.KeyPressed())
					{
						key = CRT.CRT.ReadKey();
						int code = key;
						switch (code)
						{
							// Code 27 (Escape in ASCII) enters a pause loop. Each pass waits 6 ms
							// and may read a key. The loop repeats while the last key read is
							// still 27, and a direction key pressed during the pause also sets
							// nap.
							case 27:
								do
								{
									pas = pas + 1;
									CRT.CRT.GotoXY(2, 2);
									PABCSystem.PABCSystem.Write(pas);
									if (CRT.CRT.KeyPressed()) key = CRT.CRT.ReadKey();
									CRT.CRT.GotoXY(128, 128);
									CRT.CRT.Delay(6);
									int pauseCode = key;
									switch (pauseCode)
									{
										case 87:
										case 119:
										case 1062:
										case 1094:
											nap = 3;
											break;
										case 83:
										case 115:
										case 1067:
										case 1099:
											nap = 4;
											break;
										case 65:
										case 97:
										case 1060:
										case 1092:
											nap = 2;
											break;
										case 68:
										case 100:
										case 1042:
										case 1074:
											nap = 1;
											break;
									}
								} while (key == 27);
								break;
							// Space switches sp between 1 and 10.
							case 32:
								if (sp == 10) sp = 1;
								else sp = 10;
								break;
							case 87:
							case 119:
							case 1062:
							case 1094:
								nap = 3;
								break;
							case 83:
							case 115:
							case 1067:
							case 1099:
								nap = 4;
								break;
							case 65:
							case 97:
							case 1060:
							case 1092:
								nap = 2;
								break;
							case 68:
							case 100:
							case 1042:
							case 1074:
								nap = 1;
								break;
							// These codes rewrite the field directly. 114 fills rows and columns
							// 1..127 with -1, 82 zeroes the same area, and 101 fills rows 1..64
							// with 1 and sets md to 'z' so those cells no longer match any cached
							// glyph.
							case 114:
								for (i = 1; i <= 127; i++)
								{
									for (j = 1; j <= 127; j++)
									{
										m[i].NullBasedArray[j - 1] = -1;
									}
								}
								break;
							case 101:
								for (i = 1; i <= 64; i++)
								{
									for (j = 1; j <= 128; j++)
									{
										m[i].NullBasedArray[j - 1] = 1;
										md[i].NullBasedArray[j - 1] = 'z';
									}
								}
								break;
							case 82:
								for (i = 1; i <= 127; i++)
								{
									for (j = 1; j <= 127; j++)
									{
										m[i].NullBasedArray[j - 1] = 0;
									}
								}
								break;
							case 69:
								CRT.CRT.ClrScr();
								break;
							// 116 toggles between modes 0 and 2, and 84 toggles between modes 0
							// and 4.
							case 116:
								if (t == 0) t = 2;
								else t = 0;
								break;
							case 84:
								if (t == 0) t = 4;
								else t = 0;
								break;
						}
					}
					switch (nap)
					{
						case 1:
							nx = zmeyax.NullBasedArray[shir - 1] + 1;
							ny = zmeyay.NullBasedArray[shir - 1];
							break;
						case 2:
							nx = zmeyax.NullBasedArray[shir - 1] - 1;
							ny = zmeyay.NullBasedArray[shir - 1];
							break;
						case 3:
							nx = zmeyax.NullBasedArray[shir - 1];
							ny = zmeyay.NullBasedArray[shir - 1] - 1;
							break;
						case 4:
							nx = zmeyax.NullBasedArray[shir - 1];
							ny = zmeyay.NullBasedArray[shir - 1] + 1;
							break;
					}
					// The game ends before ms runs, so the snake never moves into a blocked cell.
					if (!chn(nx, ny))
					{
						death = true;
						break;
					}
					ms(nx, ny);
					// Food is written again every tick, so it still shows after an R/r reset.
					m[ey].NullBasedArray[ex - 1] = -1;
					// The body is stamped just for render and erased right after. Between ticks, m
					// holds only walls, food and whatever the key commands wrote.
					for (i = 1; i <= shir - 1; i++)
					{
						m[zmeyay.NullBasedArray[i - 1]].NullBasedArray[zmeyax.NullBasedArray[i - 1] - 1] = 1;
					}
					m[zmeyay.NullBasedArray[shir - 1]].NullBasedArray[zmeyax.NullBasedArray[shir - 1] - 1] = 2;
					render();
					for (i = 1; i <= shir - 1; i++)
					{
						m[zmeyay.NullBasedArray[i - 1]].NullBasedArray[zmeyax.NullBasedArray[i - 1] - 1] = 0;
					}
					m[zmeyay.NullBasedArray[shir - 1]].NullBasedArray[zmeyax.NullBasedArray[shir - 1] - 1] = 0;
					// Mode 4 blocks on ReadKey once per tick. Otherwise each tick waits (65 -
					// shir) / sp ms, for example 57 ms at length 8 with sp 1, or 5 ms with sp 10.
					if (t == 4)
					{
						key = CRT.CRT.ReadKey();
						int code = key;
						switch (code)
						{
							case 27:
								do
								{
									pas = pas + 1;
									CRT.CRT.GotoXY(2, 2);
									PABCSystem.PABCSystem.Write(pas);
									if (CRT.CRT.KeyPressed()) key = CRT.CRT.ReadKey();
									CRT.CRT.GotoXY(128, 128);
									CRT.CRT.Delay(6);
									int pauseCode = key;
									switch (pauseCode)
									{
										case 87:
										case 119:
										case 1062:
										case 1094:
											nap = 3;
											break;
										case 83:
										case 115:
										case 1067:
										case 1099:
											nap = 4;
											break;
										case 65:
										case 97:
										case 1060:
										case 1092:
											nap = 2;
											break;
										case 68:
										case 100:
										case 1042:
										case 1074:
											nap = 1;
											break;
									}
								} while (key == 27);
								break;
							case 32:
								if (sp == 10) sp = 1;
								else sp = 10;
								break;
							case 87:
							case 119:
							case 1062:
							case 1094:
								nap = 3;
								break;
							case 83:
							case 115:
							case 1067:
							case 1099:
								nap = 4;
								break;
							case 65:
							case 97:
							case 1060:
							case 1092:
								nap = 2;
								break;
							case 68:
							case 100:
							case 1042:
							case 1074:
								nap = 1;
								break;
							case 114:
								for (i = 1; i <= 127; i++)
								{
									for (j = 1; j <= 127; j++)
									{
										m[i].NullBasedArray[j - 1] = -1;
									}
								}
								break;
							case 101:
								for (i = 1; i <= 64; i++)
								{
									for (j = 1; j <= 128; j++)
									{
										m[i].NullBasedArray[j - 1] = 1;
										md[i].NullBasedArray[j - 1] = 'z';
									}
								}
								break;
							case 82:
								for (i = 1; i <= 127; i++)
								{
									for (j = 1; j <= 127; j++)
									{
										m[i].NullBasedArray[j - 1] = 0;
									}
								}
								break;
							case 69:
								CRT.CRT.ClrScr();
								break;
							// In this mode t is 4, so 116 resets it to 0 and leaves step mode.
							case 116:
								if (t == 0) t = 2;
								else t = 0;
								break;
						}
					}
					else CRT.CRT.Delay((65 - shir) / sp);
				}
			}
			CRT.CRT.GotoXY(2, 2);
			// Which message is shown depends on death, and both include score and length.
			if (death)
			{
				PABCSystem.PABCSystem.Write("Ns ghjbuhfk ", score, "  ", shir);
			}
			else
			{
				PABCSystem.PABCSystem.Write("Ns dsbuhfk ", score, "  ", shir);
			}
		}

		/// <summary>
		/// The initialized flag makes the module setup run only once. The locale entries are added
		/// before the module inits run.
		/// </summary>
		public static void InitRuntime()
		{
			if (!initialized)
			{
				initialized = true;
				PABCSystem.PABCSystem.IsConsoleApplication = true;
				PABCSystem.PABCSystem.__CONFIG__.Add("locale", "ru");
				PABCSystem.PABCSystem.__CONFIG__.Add("full_locale", "ru-RU");
				PABCSystem_implementation______.PABCSystem_implementation______.__InitModule__();
				PABCExtensions_implementation______.PABCExtensions_implementation______.__InitModule__();
				__RunMode_implementation______.__RunMode_implementation______.__InitModule__();
				CRT_implementation______.CRT_implementation______.__InitModule();
			}
		}

		/// <summary>
		/// Allocates each buffer only if it is still null, so repeated calls keep existing state.
		/// </summary>
		public static void InitArrays()
		{
			if (md == null) md = new ScreenBuffer();
			if (m == null) m = new FieldMatrix();
			if (zmeyax == null) zmeyax = new IntBuffer();
			if (zmeyay == null) zmeyay = new IntBuffer();
		}
	}
}
