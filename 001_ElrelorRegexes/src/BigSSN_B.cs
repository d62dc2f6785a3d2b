/*
 * Matches nine-digit identifiers written as groups of three, two and four digits, with an optional
 * space or hyphen between them. A Regex subclass stores the pattern and options and gives the base
 * class a factory that builds hand-written runners. Each runner's FindFirstChar skips ahead to a
 * character in its start class. Go then runs a state machine over the pattern. It pushes numbered
 * markers onto the track array, so a failure pops back to the last choice point. Positions and
 * capture starts pass between states on the stack array.
 */
using System;
using System.Runtime.CompilerServices;
using System.Text.RegularExpressions;
namespace Elrelor.Regexes
{
	public class BigSSN_B : Regex
	{
		public BigSSN_B()
		{
			// Group 3 captures the optional separator, and \3 requires the same separator between
			// the last two groups, so mixed forms such as "123-45 6789" fail. The lookarounds
			// reject matches that touch letters, digits or hyphens.
			pattern = "\\b(?<!(\\w|\\d|-))([0-6]\\d\\d|7[01256]\\d|73[0123]|77[0123])([- ]?)(\\d{2})\\3(\\d{4})(?!(\\w|\\d|-))\\b";
			roptions = RegexOptions.Compiled | RegexOptions.Singleline;
			factory = new BigSSN_BFactory40();
			// There are seven capture slots: the whole match (0) plus the six parenthesized groups
			// that the runner captures into.
			capsize = 7;
			InitializeReferences();
		}
	}
	internal class BigSSN_BFactory40 : RegexRunnerFactory
	{
		protected override RegexRunner CreateInstance()
		{
			return new BigSSN_BRunner40();
		}
	}
	internal class BigSSN_BRunner40 : RegexRunner
	{
		/// <summary>
		/// These are the states of the Go loop. StateBacktrack has no case of its own, so it falls
		/// to the default case, which pops the next track marker.
		/// </summary>
		private const int StateStart = 0;
		private const int StateLookbehindPassed = 1;
		private const int StateSecondBranch = 2;
		private const int StateThirdBranch = 3;
		private const int StateFourthBranch = 4;
		private const int StateSeparator = 5;
		private const int StateMiddle = 6;
		private const int StateLookaheadPassed = 7;
		private const int StateBacktrack = 8;

		/// <summary>
		/// This class string is shared by every \d position and by AllDigits.
		/// </summary>
		private const string DigitClass = "\0\0\u0001\t";

		protected override void Go()
		{
			string text = this.runtext;
			int textBeg = this.runtextbeg;
			int textEnd = this.runtextend;
			int pos = this.runtextpos;
			int[] track = this.runtrack;
			int trackPos = this.runtrackpos;
			int[] stack = this.runstack;
			int stackPos = this.runstackpos;
			int temp;
			int count;
			int crawl;
			bool matched;
			// Bottom marker 0 holds the start position. When backtracking pops it, there is no
			// match from this start, and Go returns without capturing group 0.
			track[--trackPos] = pos;
			track[--trackPos] = 0;
			stack[--stackPos] = pos;
			track[--trackPos] = 1;
			int state = StateStart;
			while (true)
			{
				switch (state)
				{
				case StateStart:
					state = StateBacktrack;
					if (!this.IsBoundary(pos, textBeg, textEnd))
					{
						break;
					}
					// Saves the track depth and capture count so the negative lookbehind can
					// discard everything pushed inside it.
					stack[--stackPos] = this.runtrack.Length - trackPos;
					stack[--stackPos] = this.Crawlpos();
					track[--trackPos] = 2;
					track[--trackPos] = pos;
					// Marker 3 is the lookbehind's way out. If the character test fails,
					// backtracking pops it, restores pos and continues at StateLookbehindPassed.
					track[--trackPos] = 3;
					stack[--stackPos] = pos;
					track[--trackPos] = 1;
					// A match here means the negative lookbehind fails. The --pos reads the
					// preceding character, and at the start of the text the test is skipped, so
					// the lookbehind passes.
					if (pos > textBeg && RegexRunner.CharInClass(text[--pos], "\0\u0002\u000B-.\0\u0002\u0004\u0005\u0003\u0001\u0006\t\u0013\0\t"))
					{
						temp = stack[stackPos++];
						this.Capture(1, temp, pos);
						track[--trackPos] = temp;
						track[--trackPos] = 4;
						crawl = stack[stackPos++];
						// Truncating the track removes marker 3, so the next backtrack unwinds
						// past the lookbehind and fails this start.
						trackPos = this.runtrack.Length - stack[stackPos++];
						while (crawl != this.Crawlpos())
						{
							this.Uncapture();
						}
					}
					break;
				case StateLookbehindPassed:
					// The popped value is the capture count saved on entry. Marker 5 keeps it so a
					// later backtrack can undo captures made inside the lookbehind.
					temp = stack[stackPos++];
					trackPos = this.runtrack.Length - stack[stackPos++];
					track[--trackPos] = temp;
					track[--trackPos] = 5;
					stack[--stackPos] = pos;
					track[--trackPos] = 1;
					// Marker 6 lets backtracking retry the area group from the same position with
					// the second alternative. Markers 7 and 8 chain to the third and fourth
					// alternatives. The fourth pushes nothing, so its failure falls further back.
					track[--trackPos] = pos;
					track[--trackPos] = 6;
					state = StateBacktrack;
					if (pos < textEnd && RegexRunner.CharInClass(text[pos++], "\0\u0002\007")
						&& pos < textEnd && RegexRunner.CharInClass(text[pos++], DigitClass)
						&& pos < textEnd && RegexRunner.CharInClass(text[pos++], DigitClass))
					{
						state = StateSeparator;
					}
					break;
				case StateSecondBranch:
					track[--trackPos] = pos;
					track[--trackPos] = 7;
					state = StateBacktrack;
					if (pos < textEnd && text[pos++] == '7'
						&& pos < textEnd && RegexRunner.CharInClass(text[pos++], "\0\u0004\00357")
						&& pos < textEnd && RegexRunner.CharInClass(text[pos++], DigitClass))
					{
						state = StateSeparator;
					}
					break;
				case StateThirdBranch:
					track[--trackPos] = pos;
					track[--trackPos] = 8;
					state = StateBacktrack;
					if (2 <= textEnd - pos && text[pos] == '7' && text[pos + 1] == '3')
					{
						pos += 2;
						if (pos < textEnd && RegexRunner.CharInClass(text[pos++], "\0\u0002\004"))
						{
							state = StateSeparator;
						}
					}
					break;
				case StateFourthBranch:
					state = StateBacktrack;
					if (2 <= textEnd - pos && text[pos] == '7' && text[pos + 1] == '7')
					{
						pos += 2;
						if (pos < textEnd && RegexRunner.CharInClass(text[pos++], "\0\u0002\004"))
						{
							state = StateSeparator;
						}
					}
					break;
				case StateSeparator:
					temp = stack[stackPos++];
					this.Capture(2, temp, pos);
					track[--trackPos] = temp;
					track[--trackPos] = 4;
					stack[--stackPos] = pos;
					track[--trackPos] = 1;
					// The separator is optional and greedy: at most one character is taken, and at
					// the end of the text count is 0, so nothing is read.
					count = Math.Min(textEnd - pos, 1);
					temp = count + 1;
					while (--temp > 0)
					{
						if (!RegexRunner.CharInClass(text[pos++], "\0\u0004\0 !-."))
						{
							pos--;
							break;
						}
					}
					// Marker 9 is pushed only when a character was taken, so backtracking can
					// retry with an empty separator. For "123-45-6789", count 1 and temp 0 push a
					// remaining count of 0 and the hyphen's position.
					if (count > temp)
					{
						track[--trackPos] = count - temp - 1;
						track[--trackPos] = pos - 1;
						track[--trackPos] = 9;
					}
					state = StateMiddle;
					break;
				case StateMiddle:
					temp = stack[stackPos++];
					this.Capture(3, temp, pos);
					track[--trackPos] = temp;
					track[--trackPos] = 4;
					stack[--stackPos] = pos;
					track[--trackPos] = 1;
					state = StateBacktrack;
					if (2 > textEnd - pos)
					{
						break;
					}
					pos += 2;
					// AllDigits checks backwards from the advanced pos, so the two characters just
					// skipped must be digits.
					if (!AllDigits(text, pos, 2))
					{
						break;
					}
					temp = stack[stackPos++];
					this.Capture(4, temp, pos);
					track[--trackPos] = temp;
					track[--trackPos] = 4;
					if (!this.IsMatched(3))
					{
						break;
					}
					// This is backreference \3: the next characters must equal the separator
					// captured in group 3, compared from its first character. An empty separator
					// gives count 0, so nothing is compared.
					count = this.MatchLength(3);
					if (count > textEnd - pos)
					{
						break;
					}
					temp = this.MatchIndex(3) + count;
					pos += count;
					matched = true;
					for (; count > 0; count--)
					{
						if (text[temp - count] != text[pos - count])
						{
							matched = false;
							break;
						}
					}
					if (!matched)
					{
						break;
					}
					stack[--stackPos] = pos;
					track[--trackPos] = 1;
					if (4 > textEnd - pos)
					{
						break;
					}
					pos += 4;
					if (!AllDigits(text, pos, 4))
					{
						break;
					}
					temp = stack[stackPos++];
					this.Capture(5, temp, pos);
					track[--trackPos] = temp;
					track[--trackPos] = 4;
					// The negative lookahead is built like the lookbehind but reads forward from
					// pos. Marker 10 resumes at StateLookaheadPassed when the test fails or the
					// text ends.
					stack[--stackPos] = this.runtrack.Length - trackPos;
					stack[--stackPos] = this.Crawlpos();
					track[--trackPos] = 2;
					track[--trackPos] = pos;
					track[--trackPos] = 10;
					stack[--stackPos] = pos;
					track[--trackPos] = 1;
					if (pos < textEnd && RegexRunner.CharInClass(text[pos++], "\0\u0002\u000B-.\0\u0002\u0004\u0005\u0003\u0001\u0006\t\u0013\0\t"))
					{
						temp = stack[stackPos++];
						this.Capture(6, temp, pos);
						track[--trackPos] = temp;
						track[--trackPos] = 4;
						crawl = stack[stackPos++];
						trackPos = this.runtrack.Length - stack[stackPos++];
						while (crawl != this.Crawlpos())
						{
							this.Uncapture();
						}
					}
					break;
				case StateLookaheadPassed:
					temp = stack[stackPos++];
					trackPos = this.runtrack.Length - stack[stackPos++];
					track[--trackPos] = temp;
					track[--trackPos] = 5;
					// This is the final \b. On success, group 0 spans from the start position
					// saved at entry, and runtextpos is left at the match end.
					if (!this.IsBoundary(pos, textBeg, textEnd))
					{
						state = StateBacktrack;
						break;
					}
					temp = stack[stackPos++];
					this.Capture(0, temp, pos);
					track[--trackPos] = temp;
					track[--trackPos] = 4;
					this.runtextpos = pos;
					return;
				default:
					// Locals are written back before EnsureStorage, which may replace the arrays,
					// and are then reread.
					this.runtrackpos = trackPos;
					this.runstackpos = stackPos;
					this.EnsureStorage();
					trackPos = this.runtrackpos;
					stackPos = this.runstackpos;
					track = this.runtrack;
					stack = this.runstack;
					switch (track[trackPos++])
					{
					case 1:
						stackPos++;
						break;
					case 2:
						stackPos += 2;
						break;
					case 3:
						pos = track[trackPos++];
						state = StateLookbehindPassed;
						break;
					case 4:
						stack[--stackPos] = track[trackPos++];
						this.Uncapture();
						break;
					case 5:
						crawl = track[trackPos++];
						while (crawl != this.Crawlpos())
						{
							this.Uncapture();
						}
						break;
					case 6:
						pos = track[trackPos++];
						state = StateSecondBranch;
						break;
					case 7:
						pos = track[trackPos++];
						state = StateThirdBranch;
						break;
					case 8:
						pos = track[trackPos++];
						state = StateFourthBranch;
						break;
					// Gives up one separator character: pos steps back, the remaining count is
					// pushed again while it is positive, and group 3 is captured again from the
					// new position.
					case 9:
						pos = track[trackPos++];
						count = track[trackPos++];
						if (count > 0)
						{
							track[--trackPos] = count - 1;
							track[--trackPos] = pos - 1;
							track[--trackPos] = 9;
						}
						state = StateMiddle;
						break;
					case 10:
						pos = track[trackPos++];
						state = StateLookaheadPassed;
						break;
					// Reached only through marker 0: no match starts here.
					default:
						pos = track[trackPos++];
						this.runtextpos = pos;
						return;
					}
					break;
				}
			}
		}
		/// <summary>
		/// Checks the length characters that end just before end. Callers have already checked that
		/// many characters remain and advanced pos past them.
		/// </summary>
		private static bool AllDigits(string text, int end, int length)
		{
			for (int index = end - length; index < end; index++)
			{
				if (!RegexRunner.CharInClass(text[index], DigitClass))
				{
					return false;
				}
			}
			return true;
		}
		/// <summary>
		/// Moves runtextpos to the first character in the start class and returns true. If the text
		/// runs out first, it returns false with runtextpos at the end.
		/// </summary>
		protected override bool FindFirstChar()
		{
			int runtextpos = this.runtextpos;
			string runtext = this.runtext;
			int remaining = this.runtextend - runtextpos;
			if (remaining <= 0)
			{
				return false;
			}
			while (!RegexRunner.CharInClass(runtext[runtextpos++], "\0\u0002\008"))
			{
				if (--remaining <= 0)
				{
					this.runtextpos = runtextpos;
					return false;
				}
			}
			// Steps back over the post-increment so Go starts on the found character.
			this.runtextpos = runtextpos - 1;
			return true;
		}
		protected override void InitTrackCount()
		{
			// Initial track count that the base runner uses to size its backtracking storage.
			this.runtrackcount = 30;
		}
	}
}
