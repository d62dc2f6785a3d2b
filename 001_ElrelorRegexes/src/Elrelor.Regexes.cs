/*
 * Four Regex subclasses each plug their own RegexRunner into System.Text.RegularExpressions
 * through a RegexRunnerFactory. The constructor stores the pattern text, options, factory and
 * group count, and the base Regex asks the factory for a runner when it matches. Each runner's
 * FindFirstChar skips ahead to a character that passes its class test. Go then walks the pattern
 * as a state machine over its Step enum, pushing undo records onto the downward-growing track
 * array and group starts or lookaround bookmarks onto the stack array. A failed test jumps to
 * Backtrack, which pops one record and resumes at another alternative, gives back a character,
 * undoes a capture, or at the bottom record reports no match.
 */
namespace Elrelor.Regexes {
    using System;
    using System.Text.RegularExpressions;

    /// <summary>
    /// Runs the BigSSN_Deprecated pattern. Group 1 is the negative lookbehind body and group 6 the
    /// negative lookahead body. Group 2 is the three-character area, chosen from four alternatives.
    /// Group 3 is the optional separator, which is reused by backreference. Groups 4 and 5 are the
    /// two- and four-character runs.
    /// </summary>
    class BigSSN_DeprecatedRunner32 : RegexRunner {

        /// <summary>
        /// Resume points for Go. Start and the steps after each test run forward, Backtrack pops
        /// records, and SecondArea to FourthArea are the later alternatives of group 2, tried in
        /// order.
        /// </summary>
        private enum Step {
            Start,
            Backtrack,
            AfterLookbehind,
            SecondArea,
            ThirdArea,
            FourthArea,
            AreaMatched,
            SeparatorMatched,
            AfterLookahead
        }

        /// <summary>
        /// Tries one match starting at runtextpos, working on local copies of the runner fields.
        /// Success ends with Capture(0) and a return. Failure ends in the default opcode, which
        /// restores runtextpos and returns without capturing group 0.
        /// </summary>
        protected override void Go() {
            string text = runtext;
            int textBeg = runtextbeg;
            int textEnd = runtextend;
            int textPos = runtextpos;
            int[] track = runtrack;
            int trackPos = runtrackpos;
            int[] stack = runstack;
            int stackPos = runstackpos;
            int value;
            int count;
            int index;
            Step step = Step.Start;

            // Each break re-enters the switch at whatever step was set; only the success path and
            // the bottom backtrack record leave the loop.
            while (true) {
                switch (step) {
                    case Step.Start:
                        // Bottom record: opcode 0 with the start position. Reaching it in
                        // Backtrack means every choice failed, and the default case puts
                        // runtextpos back to this value.
                        track[--trackPos] = textPos;
                        track[--trackPos] = 0;
                        // Start of group 0. The opcode 1 that follows lets Backtrack discard it
                        // from stack once backtracking passes this point.
                        stack[--stackPos] = textPos;
                        track[--trackPos] = 1;
                        // Lookbehind bookmark: the track depth, kept as a distance from the array
                        // end because records grow down from that end, and the current capture
                        // count. Together they let the body's records and captures be dropped
                        // afterwards. Opcode 2 pops both entries if backtracking crosses them.
                        stack[--stackPos] = track.Length - trackPos;
                        stack[--stackPos] = Crawlpos();
                        track[--trackPos] = 2;
                        // Opcode 3 with the current position. When the lookbehind body fails,
                        // backtracking lands here, restores textPos and continues at
                        // AfterLookbehind; that is what makes the lookbehind negative.
                        track[--trackPos] = textPos;
                        track[--trackPos] = 3;
                        stack[--stackPos] = textPos;
                        track[--trackPos] = 1;
                        step = Step.Backtrack;
                        // The body reads one character backwards, so textPos is decremented first.
                        // At textBeg there is nothing before it and the lookbehind passes.
                        // Example: for an attempt at index 0, the break pops opcode 1 (group 1
                        // start), then opcode 3, and matching resumes at AfterLookbehind with
                        // textPos 0.
                        if (textPos <= textBeg || !CharInClass(text[--textPos], "\0\u0002\u000A-.\0\u0002\u0004\u0005\u0003\u0001\u0006\t\u0013\0")) break;
                        // Body matched, so the lookbehind must fail. Capture group 1, reset
                        // trackPos to the bookmark, and undo captures down to the saved count. The
                        // pending Backtrack then pops opcode 1 and opcode 0 below the bookmark,
                        // rejecting this start position.
                        value = stack[stackPos++];
                        Capture(1, value, textPos);
                        track[--trackPos] = value;
                        track[--trackPos] = 4;
                        value = stack[stackPos++];
                        trackPos = track.Length - stack[stackPos++];
                        while (value != Crawlpos()) Uncapture();
                        break;

                    case Step.AfterLookbehind:
                        // Lookbehind passed: pop its bookmark and drop its track records. Then
                        // push opcode 5 with the capture count, so a later backtrack through here
                        // undoes any captures made after this point.
                        value = stack[stackPos++];
                        trackPos = track.Length - stack[stackPos++];
                        track[--trackPos] = value;
                        track[--trackPos] = 5;
                        // Start of group 2, then opcode 6 with the position, so a failure anywhere
                        // after the first alternative retries from here at SecondArea.
                        stack[--stackPos] = textPos;
                        track[--trackPos] = 1;
                        track[--trackPos] = textPos;
                        track[--trackPos] = 6;
                        step = Step.Backtrack;
                        // First area alternative: three characters, each tested against a class.
                        // Any miss, or reaching textEnd, falls into Backtrack.
                        if (textPos >= textEnd || !CharInClass(text[textPos++], "\0\u0002\007")
                            || textPos >= textEnd || !CharInClass(text[textPos++], "\0\0\u0001\t")
                            || textPos >= textEnd || !CharInClass(text[textPos++], "\0\0\u0001\t")) break;
                        step = Step.AreaMatched;
                        break;

                    case Step.SecondArea:
                        // Second alternative, entered from opcode 6 with textPos restored; opcode
                        // 7 queues ThirdArea as the next fallback. It needs a literal '7' and then
                        // two class tests.
                        track[--trackPos] = textPos;
                        track[--trackPos] = 7;
                        step = Step.Backtrack;
                        if (textPos >= textEnd || text[textPos++] != '7'
                            || textPos >= textEnd || !CharInClass(text[textPos++], "\0\u0004\00357")
                            || textPos >= textEnd || !CharInClass(text[textPos++], "\0\0\u0001\t")) break;
                        step = Step.AreaMatched;
                        break;

                    case Step.ThirdArea:
                        // Third alternative: the literal "73" (length checked first) then one
                        // class test; opcode 8 queues FourthArea.
                        track[--trackPos] = textPos;
                        track[--trackPos] = 8;
                        step = Step.Backtrack;
                        if (textEnd - textPos < 2 || text[textPos] != '7' || text[textPos + 1] != '3') break;
                        textPos += 2;
                        if (textPos >= textEnd || !CharInClass(text[textPos++], "\0\u0002\004")) break;
                        step = Step.AreaMatched;
                        break;

                    case Step.FourthArea:
                        // Last alternative, "77" then one class test. It queues no fallback, so a
                        // failure pops group 2's start, opcode 5, group 0's start and then opcode
                        // 0, ending the attempt.
                        step = Step.Backtrack;
                        if (textEnd - textPos < 2 || text[textPos] != '7' || text[textPos + 1] != '7') break;
                        textPos += 2;
                        if (textPos >= textEnd || !CharInClass(text[textPos++], "\0\u0002\004")) break;
                        step = Step.AreaMatched;
                        break;

                    case Step.AreaMatched:
                        // Close group 2 from its saved start. Opcode 4 keeps that start on track
                        // so Backtrack can put it back onto stack and call Uncapture.
                        value = stack[stackPos++];
                        Capture(2, value, textPos);
                        track[--trackPos] = value;
                        track[--trackPos] = 4;
                        // Start of group 3, the optional separator, tried greedily with at most
                        // one character.
                        stack[--stackPos] = textPos;
                        track[--trackPos] = 1;
                        // count is 1 unless the text is exhausted, and value ends as the number of
                        // characters not taken. For "123-45-6789" the '-' passes, so value is 0.
                        // For "123456789" the '4' misses, textPos is stepped back, and value stays
                        // 1.
                        count = Math.Min(textEnd - textPos, 1);
                        value = count + 1;
                        while (--value > 0) {
                            if (!CharInClass(text[textPos++], "\0\u0004\0 !-.")) {
                                textPos--;
                                break;
                            }
                        }
                        // A give-back record is pushed only when a separator was taken. It holds
                        // opcode 9, the count of further give-backs (0, since at most one
                        // character can be taken) and the position before the separator, so a
                        // later failure can retry with group 3 empty.
                        if (count > value) {
                            track[--trackPos] = count - value - 1;
                            track[--trackPos] = textPos - 1;
                            track[--trackPos] = 9;
                        }
                        step = Step.SeparatorMatched;
                        break;

                    case Step.SeparatorMatched:
                        // Close group 3, which may be empty. For "123456789" MatchLength(3) is
                        // later 0, so the backreference consumes nothing.
                        value = stack[stackPos++];
                        Capture(3, value, textPos);
                        track[--trackPos] = value;
                        track[--trackPos] = 4;
                        // Start of group 4, then its two characters. The length is checked first
                        // and textPos advanced, and the loop tests from the earlier character;
                        // value left above 0 means one missed.
                        stack[--stackPos] = textPos;
                        track[--trackPos] = 1;
                        step = Step.Backtrack;
                        if (textEnd - textPos < 2) break;
                        textPos += 2;
                        for (value = 2; value > 0 && CharInClass(text[textPos - value], "\0\0\u0001\t"); value--) { }
                        if (value > 0) break;
                        value = stack[stackPos++];
                        Capture(4, value, textPos);
                        track[--trackPos] = value;
                        track[--trackPos] = 4;
                        // Backreference to group 3: the same separator must follow group 4. The
                        // loop compares both spans from back to front. Example: in "123-45 6789"
                        // group 3 is "-" but ' ' follows "45", so this fails. Opcode 9 gives the
                        // '-' back, group 4 then fails on "-4", and matching moves on to the
                        // remaining area alternatives.
                        if (!IsMatched(3) || (value = MatchLength(3)) > textEnd - textPos) break;
                        index = MatchIndex(3) + value;
                        textPos += value;
                        for (; value > 0 && text[index - value] == text[textPos - value]; value--) { }
                        if (value > 0) break;
                        // Start of group 5, four characters tested the same way as group 4.
                        stack[--stackPos] = textPos;
                        track[--trackPos] = 1;
                        if (textEnd - textPos < 4) break;
                        textPos += 4;
                        for (value = 4; value > 0 && CharInClass(text[textPos - value], "\0\0\u0001\t"); value--) { }
                        if (value > 0) break;
                        value = stack[stackPos++];
                        Capture(5, value, textPos);
                        track[--trackPos] = value;
                        track[--trackPos] = 4;
                        // Lookahead bookmark with the same layout as the lookbehind one: track
                        // depth, capture count and opcode 2. Next comes opcode 10 with the
                        // position, so a failing body resumes at AfterLookahead, and then the
                        // start of group 6.
                        stack[--stackPos] = track.Length - trackPos;
                        stack[--stackPos] = Crawlpos();
                        track[--trackPos] = 2;
                        track[--trackPos] = textPos;
                        track[--trackPos] = 10;
                        stack[--stackPos] = textPos;
                        track[--trackPos] = 1;
                        // The body tests the character after group 5. At textEnd, or on a class
                        // miss, the break pops opcodes 1 and 10 and the lookahead passes.
                        if (textPos >= textEnd || !CharInClass(text[textPos++], "\0\u0002\u000A-.\0\u0002\u0004\u0005\u0003\u0001\u0006\t\u0013\0")) break;
                        // Body matched, so the lookahead fails. Capture group 6, then drop the
                        // lookahead's records and captures. Backtrack then continues into earlier
                        // choices, such as the separator give-back or the remaining area
                        // alternatives.
                        value = stack[stackPos++];
                        Capture(6, value, textPos);
                        track[--trackPos] = value;
                        track[--trackPos] = 4;
                        value = stack[stackPos++];
                        trackPos = track.Length - stack[stackPos++];
                        while (value != Crawlpos()) Uncapture();
                        break;

                    case Step.AfterLookahead:
                        // Lookahead passed: pop its bookmark and push opcode 5 to undo later
                        // captures. Then close group 0 from the start pushed at Step.Start, store
                        // the match end in runtextpos and return.
                        value = stack[stackPos++];
                        trackPos = track.Length - stack[stackPos++];
                        track[--trackPos] = value;
                        track[--trackPos] = 5;
                        value = stack[stackPos++];
                        Capture(0, value, textPos);
                        track[--trackPos] = value;
                        track[--trackPos] = 4;
                        runtextpos = textPos;
                        return;

                    case Step.Backtrack:
                        // Write the positions back and call EnsureStorage, which may replace
                        // runtrack or runstack with larger arrays. Every local is then reloaded,
                        // because writing through the old references would miss the new arrays.
                        runtrackpos = trackPos;
                        runstackpos = stackPos;
                        EnsureStorage();
                        trackPos = runtrackpos;
                        stackPos = runstackpos;
                        track = runtrack;
                        stack = runstack;
                        // Pop an opcode. 1 discards one stack entry, 2 discards a lookaround
                        // bookmark, 4 returns a group start to stack and undoes the latest
                        // capture, and 5 undoes captures down to a saved count. The rest restore
                        // textPos and resume at a Step.
                        switch (track[trackPos++]) {
                            case 1:
                                stackPos++;
                                break;
                            case 2:
                                stackPos += 2;
                                break;
                            case 3:
                                textPos = track[trackPos++];
                                step = Step.AfterLookbehind;
                                break;
                            case 4:
                                stack[--stackPos] = track[trackPos++];
                                Uncapture();
                                break;
                            case 5:
                                value = track[trackPos++];
                                while (value != Crawlpos()) Uncapture();
                                break;
                            case 6:
                                textPos = track[trackPos++];
                                step = Step.SecondArea;
                                break;
                            case 7:
                                textPos = track[trackPos++];
                                step = Step.ThirdArea;
                                break;
                            case 8:
                                textPos = track[trackPos++];
                                step = Step.FourthArea;
                                break;
                            case 9:
                                // Separator give-back: resume at the position before the separator
                                // with group 3 empty. A further record is pushed only if the
                                // stored count is positive, and here it is always 0.
                                textPos = track[trackPos++];
                                value = track[trackPos++];
                                if (value > 0) {
                                    track[--trackPos] = value - 1;
                                    track[--trackPos] = textPos - 1;
                                    track[--trackPos] = 9;
                                }
                                step = Step.SeparatorMatched;
                                break;
                            case 10:
                                textPos = track[trackPos++];
                                step = Step.AfterLookahead;
                                break;
                            default:
                                // Opcode 0, the bottom record: no match from this start.
                                // runtextpos is restored, and Go returns without capturing group
                                // 0.
                                runtextpos = track[trackPos++];
                                return;
                        }
                        break;
                }
            }
        }

        /// <summary>
        /// Scans forward from runtextpos for the first character that passes the class test, leaves
        /// runtextpos on it and returns true. If none passes, runtextpos ends at runtextend and
        /// false is returned. An empty range returns false without moving runtextpos.
        /// </summary>
        protected override bool FindFirstChar() {
            int textPos = runtextpos;
            string text = runtext;
            int remaining = runtextend - textPos;
            if (remaining > 0) {
                while (true) {
                    remaining--;
                    if (CharInClass(text[textPos++], "\0\u0002\008")) break;
                    if (remaining <= 0) {
                        runtextpos = textPos;
                        return false;
                    }
                }
                runtextpos = textPos - 1;
                return true;
            }
            return false;
        }

        /// <summary>
        /// Sizing hint the base runner uses when it allocates track and stack; EnsureStorage in
        /// Backtrack grows them if an attempt needs more.
        /// </summary>
        protected override void InitTrackCount() {
            runtrackcount = 30;
        }

    }

    /// <summary>
    /// Gives the Regex base a fresh runner each time it asks for one.
    /// </summary>
    class BigSSN_DeprecatedFactory32 : RegexRunnerFactory {
        protected override RegexRunner CreateInstance() {
            return new BigSSN_DeprecatedRunner32();
        }
    }

    /// <summary>
    /// Public entry point: construct it and use the normal Regex methods.
    /// </summary>
    public class BigSSN_Deprecated : Regex {

        public BigSSN_Deprecated() {
            // capsize 7 covers group 0 plus the six groups in the pattern: two lookaround bodies,
            // area, separator, and the two- and four-character runs. The options are stored for
            // the base class; the matching itself runs in the runner the factory creates.
            pattern = "(?<!(\\w|-))([0-6]\\d\\d|7[01256]\\d|73[0123]|77[0123])([- ]?)(\\d{2})\\3(\\d{4})(?!(\\w|-))";
            roptions = RegexOptions.Compiled | RegexOptions.Singleline;
            factory = new BigSSN_DeprecatedFactory32();
            capsize = 7;
            InitializeReferences();
        }
    }

    /// <summary>
    /// Runs the BigSSN_Old pattern: group 1 from three alternatives, then '-', two characters, '-'
    /// and four characters. With no lookarounds it needs no textBeg and no bookmarks.
    /// </summary>
    class BigSSN_OldRunner33 : RegexRunner {

        /// <summary>
        /// Resume points. In this runner, Backtrack opcode 2 leads to SecondRange, opcode 3 leads
        /// to ThirdRange and opcode 4 undoes a capture.
        /// </summary>
        private enum Step {
            Start,
            Backtrack,
            SecondRange,
            ThirdRange,
            RangeMatched
        }

        protected override void Go() {
            string text = runtext;
            int textEnd = runtextend;
            int textPos = runtextpos;
            int[] track = runtrack;
            int trackPos = runtrackpos;
            int[] stack = runstack;
            int stackPos = runstackpos;
            int value;
            Step step = Step.Start;

            while (true) {
                switch (step) {
                    case Step.Start:
                        // Bottom record (opcode 0), then the starts of groups 0 and 1 with their
                        // opcode 1 discards. Last comes opcode 2, so a failure after the first
                        // alternative retries from this position at SecondRange.
                        track[--trackPos] = textPos;
                        track[--trackPos] = 0;
                        stack[--stackPos] = textPos;
                        track[--trackPos] = 1;
                        stack[--stackPos] = textPos;
                        track[--trackPos] = 1;
                        track[--trackPos] = textPos;
                        track[--trackPos] = 2;
                        step = Step.Backtrack;
                        // First alternative: the literal "00" followed by one class test.
                        if (textEnd - textPos < 2 || text[textPos] != '0' || text[textPos + 1] != '0') break;
                        textPos += 2;
                        if (textPos >= textEnd || !CharInClass(text[textPos++], "\0\u0002\01:")) break;
                        step = Step.RangeMatched;
                        break;

                    case Step.SecondRange:
                        // Second alternative compares the seven characters "010-733" ordinally as
                        // literal text, hyphen included; opcode 3 queues ThirdRange.
                        track[--trackPos] = textPos;
                        track[--trackPos] = 3;
                        step = Step.Backtrack;
                        if (textEnd - textPos < 7 || string.CompareOrdinal(text, textPos, "010-733", 0, 7) != 0) break;
                        textPos += 7;
                        step = Step.RangeMatched;
                        break;

                    case Step.ThirdRange:
                        step = Step.Backtrack;
                        // Last alternative, the literal "750-773". No fallback is queued, so a
                        // miss pops down to opcode 0.
                        if (textEnd - textPos < 7 || string.CompareOrdinal(text, textPos, "750-773", 0, 7) != 0) break;
                        textPos += 7;
                        step = Step.RangeMatched;
                        break;

                    case Step.RangeMatched:
                        // Close group 1 and record opcode 4 so it can be undone.
                        value = stack[stackPos++];
                        Capture(1, value, textPos);
                        track[--trackPos] = value;
                        track[--trackPos] = 4;
                        step = Step.Backtrack;
                        // The rest is fixed-width with no choices, so any miss goes straight to
                        // Backtrack. Each '-' must have enough characters after it, two before the
                        // second dash and four before the end. Example: "001-23-4567" from index 0
                        // ends with textPos 11.
                        if (textPos >= textEnd || text[textPos++] != '-' || textEnd - textPos < 2) break;
                        textPos += 2;
                        for (value = 2; value > 0 && CharInClass(text[textPos - value], "\0\0\u0001\t"); value--) { }
                        if (value > 0) break;
                        if (textPos >= textEnd || text[textPos++] != '-' || textEnd - textPos < 4) break;
                        textPos += 4;
                        for (value = 4; value > 0 && CharInClass(text[textPos - value], "\0\0\u0001\t"); value--) { }
                        if (value > 0) break;
                        // Close group 0 from the start pushed at Step.Start and return with
                        // runtextpos at the match end.
                        value = stack[stackPos++];
                        Capture(0, value, textPos);
                        track[--trackPos] = value;
                        track[--trackPos] = 4;
                        runtextpos = textPos;
                        return;

                    case Step.Backtrack:
                        // Same sync, grow and reload of the track and stack arrays as in the other
                        // runners.
                        runtrackpos = trackPos;
                        runstackpos = stackPos;
                        EnsureStorage();
                        trackPos = runtrackpos;
                        stackPos = runstackpos;
                        track = runtrack;
                        stack = runstack;
                        switch (track[trackPos++]) {
                            case 1:
                                stackPos++;
                                break;
                            case 2:
                                textPos = track[trackPos++];
                                step = Step.SecondRange;
                                break;
                            case 3:
                                textPos = track[trackPos++];
                                step = Step.ThirdRange;
                                break;
                            case 4:
                                stack[--stackPos] = track[trackPos++];
                                Uncapture();
                                break;
                            default:
                                // Bottom record: restore the start position and return without a
                                // group 0 capture, so there is no match from here.
                                runtextpos = track[trackPos++];
                                return;
                        }
                        break;
                }
            }
        }

        /// <summary>
        /// Same forward scan as the other runners, with its own class of starting characters.
        /// </summary>
        protected override bool FindFirstChar() {
            int textPos = runtextpos;
            string text = runtext;
            int remaining = runtextend - textPos;
            if (remaining > 0) {
                while (true) {
                    remaining--;
                    if (CharInClass(text[textPos++], "\0\u0004\00178")) break;
                    if (remaining <= 0) {
                        runtextpos = textPos;
                        return false;
                    }
                }
                runtextpos = textPos - 1;
                return true;
            }
            return false;
        }

        /// <summary>
        /// Sizing hint for the track and stack arrays.
        /// </summary>
        protected override void InitTrackCount() {
            runtrackcount = 9;
        }

    }

    class BigSSN_OldFactory33 : RegexRunnerFactory {
        protected override RegexRunner CreateInstance() {
            return new BigSSN_OldRunner33();
        }
    }

    public class BigSSN_Old : Regex {

        public BigSSN_Old() {
            // capsize 2: group 0 and the one alternation group.
            pattern = "(00[1-9]|010-733|750-773)-\\d{2}-\\d{4}";
            roptions = RegexOptions.Compiled | RegexOptions.Singleline;
            factory = new BigSSN_OldFactory33();
            capsize = 2;
            InitializeReferences();
        }
    }

    /// <summary>
    /// Same steps, opcodes and group layout as BigSSN_DeprecatedRunner32. Only the class strings
    /// for the lookbehind and lookahead bodies differ, and the BigSSN pattern adds \d to both of
    /// those bodies.
    /// </summary>
    class BigSSNRunner34 : RegexRunner {

        private enum Step {
            Start,
            Backtrack,
            AfterLookbehind,
            SecondArea,
            ThirdArea,
            FourthArea,
            AreaMatched,
            SeparatorMatched,
            AfterLookahead
        }

        /// <summary>
        /// Tries one match from runtextpos; success captures group 0 and returns, and failure
        /// reaches opcode 0 and returns without it.
        /// </summary>
        protected override void Go() {
            string text = runtext;
            int textBeg = runtextbeg;
            int textEnd = runtextend;
            int textPos = runtextpos;
            int[] track = runtrack;
            int trackPos = runtrackpos;
            int[] stack = runstack;
            int stackPos = runstackpos;
            int value;
            int count;
            int index;
            Step step = Step.Start;

            while (true) {
                switch (step) {
                    // Bottom record, group 0 start, lookbehind bookmark, opcode 3 and group 1
                    // start, as in the deprecated runner.
                    case Step.Start:
                        track[--trackPos] = textPos;
                        track[--trackPos] = 0;
                        stack[--stackPos] = textPos;
                        track[--trackPos] = 1;
                        stack[--stackPos] = track.Length - trackPos;
                        stack[--stackPos] = Crawlpos();
                        track[--trackPos] = 2;
                        track[--trackPos] = textPos;
                        track[--trackPos] = 3;
                        stack[--stackPos] = textPos;
                        track[--trackPos] = 1;
                        step = Step.Backtrack;
                        // Backward one-character body of the negative lookbehind. A miss or
                        // textBeg lets opcode 3 resume at AfterLookbehind, and a hit discards the
                        // frame and rejects this start.
                        if (textPos <= textBeg || !CharInClass(text[--textPos], "\0\u0002\u000B-.\0\u0002\u0004\u0005\u0003\u0001\u0006\t\u0013\0\t")) break;
                        value = stack[stackPos++];
                        Capture(1, value, textPos);
                        track[--trackPos] = value;
                        track[--trackPos] = 4;
                        value = stack[stackPos++];
                        trackPos = track.Length - stack[stackPos++];
                        while (value != Crawlpos()) Uncapture();
                        break;

                    case Step.AfterLookbehind:
                        // Lookbehind passed: drop its frame, push opcode 5, open group 2 and queue
                        // SecondArea with opcode 6.
                        value = stack[stackPos++];
                        trackPos = track.Length - stack[stackPos++];
                        track[--trackPos] = value;
                        track[--trackPos] = 5;
                        stack[--stackPos] = textPos;
                        track[--trackPos] = 1;
                        track[--trackPos] = textPos;
                        track[--trackPos] = 6;
                        step = Step.Backtrack;
                        if (textPos >= textEnd || !CharInClass(text[textPos++], "\0\u0002\007")
                            || textPos >= textEnd || !CharInClass(text[textPos++], "\0\0\u0001\t")
                            || textPos >= textEnd || !CharInClass(text[textPos++], "\0\0\u0001\t")) break;
                        step = Step.AreaMatched;
                        break;

                    case Step.SecondArea:
                        track[--trackPos] = textPos;
                        track[--trackPos] = 7;
                        step = Step.Backtrack;
                        if (textPos >= textEnd || text[textPos++] != '7'
                            || textPos >= textEnd || !CharInClass(text[textPos++], "\0\u0004\00357")
                            || textPos >= textEnd || !CharInClass(text[textPos++], "\0\0\u0001\t")) break;
                        step = Step.AreaMatched;
                        break;

                    case Step.ThirdArea:
                        track[--trackPos] = textPos;
                        track[--trackPos] = 8;
                        step = Step.Backtrack;
                        if (textEnd - textPos < 2 || text[textPos] != '7' || text[textPos + 1] != '3') break;
                        textPos += 2;
                        if (textPos >= textEnd || !CharInClass(text[textPos++], "\0\u0002\004")) break;
                        step = Step.AreaMatched;
                        break;

                    case Step.FourthArea:
                        step = Step.Backtrack;
                        if (textEnd - textPos < 2 || text[textPos] != '7' || text[textPos + 1] != '7') break;
                        textPos += 2;
                        if (textPos >= textEnd || !CharInClass(text[textPos++], "\0\u0002\004")) break;
                        step = Step.AreaMatched;
                        break;

                    case Step.AreaMatched:
                        // Close group 2 and take at most one separator; opcode 9 is pushed only if
                        // a character was taken, so it can be given back.
                        value = stack[stackPos++];
                        Capture(2, value, textPos);
                        track[--trackPos] = value;
                        track[--trackPos] = 4;
                        stack[--stackPos] = textPos;
                        track[--trackPos] = 1;
                        count = Math.Min(textEnd - textPos, 1);
                        value = count + 1;
                        while (--value > 0) {
                            if (!CharInClass(text[textPos++], "\0\u0004\0 !-.")) {
                                textPos--;
                                break;
                            }
                        }
                        if (count > value) {
                            track[--trackPos] = count - value - 1;
                            track[--trackPos] = textPos - 1;
                            track[--trackPos] = 9;
                        }
                        step = Step.SeparatorMatched;
                        break;

                    case Step.SeparatorMatched:
                        value = stack[stackPos++];
                        Capture(3, value, textPos);
                        track[--trackPos] = value;
                        track[--trackPos] = 4;
                        stack[--stackPos] = textPos;
                        track[--trackPos] = 1;
                        step = Step.Backtrack;
                        if (textEnd - textPos < 2) break;
                        textPos += 2;
                        for (value = 2; value > 0 && CharInClass(text[textPos - value], "\0\0\u0001\t"); value--) { }
                        if (value > 0) break;
                        value = stack[stackPos++];
                        Capture(4, value, textPos);
                        track[--trackPos] = value;
                        track[--trackPos] = 4;
                        // Backreference to group 3. It compares zero characters when the separator
                        // was empty, and otherwise the same character must appear again after
                        // group 4.
                        if (!IsMatched(3) || (value = MatchLength(3)) > textEnd - textPos) break;
                        index = MatchIndex(3) + value;
                        textPos += value;
                        for (; value > 0 && text[index - value] == text[textPos - value]; value--) { }
                        if (value > 0) break;
                        stack[--stackPos] = textPos;
                        track[--trackPos] = 1;
                        if (textEnd - textPos < 4) break;
                        textPos += 4;
                        for (value = 4; value > 0 && CharInClass(text[textPos - value], "\0\0\u0001\t"); value--) { }
                        if (value > 0) break;
                        value = stack[stackPos++];
                        Capture(5, value, textPos);
                        track[--trackPos] = value;
                        track[--trackPos] = 4;
                        // Lookahead bookmark, opcode 10 and group 6 start; a body hit drops the
                        // frame and backtracks into earlier choices.
                        stack[--stackPos] = track.Length - trackPos;
                        stack[--stackPos] = Crawlpos();
                        track[--trackPos] = 2;
                        track[--trackPos] = textPos;
                        track[--trackPos] = 10;
                        stack[--stackPos] = textPos;
                        track[--trackPos] = 1;
                        if (textPos >= textEnd || !CharInClass(text[textPos++], "\0\u0002\u000B-.\0\u0002\u0004\u0005\u0003\u0001\u0006\t\u0013\0\t")) break;
                        value = stack[stackPos++];
                        Capture(6, value, textPos);
                        track[--trackPos] = value;
                        track[--trackPos] = 4;
                        value = stack[stackPos++];
                        trackPos = track.Length - stack[stackPos++];
                        while (value != Crawlpos()) Uncapture();
                        break;

                    case Step.AfterLookahead:
                        // Lookahead passed: close group 0 and report the match end in runtextpos.
                        value = stack[stackPos++];
                        trackPos = track.Length - stack[stackPos++];
                        track[--trackPos] = value;
                        track[--trackPos] = 5;
                        value = stack[stackPos++];
                        Capture(0, value, textPos);
                        track[--trackPos] = value;
                        track[--trackPos] = 4;
                        runtextpos = textPos;
                        return;

                    case Step.Backtrack:
                        // Storage may be replaced by EnsureStorage, so all locals are reloaded
                        // before the opcode is popped.
                        runtrackpos = trackPos;
                        runstackpos = stackPos;
                        EnsureStorage();
                        trackPos = runtrackpos;
                        stackPos = runstackpos;
                        track = runtrack;
                        stack = runstack;
                        switch (track[trackPos++]) {
                            case 1:
                                stackPos++;
                                break;
                            case 2:
                                stackPos += 2;
                                break;
                            case 3:
                                textPos = track[trackPos++];
                                step = Step.AfterLookbehind;
                                break;
                            case 4:
                                stack[--stackPos] = track[trackPos++];
                                Uncapture();
                                break;
                            case 5:
                                value = track[trackPos++];
                                while (value != Crawlpos()) Uncapture();
                                break;
                            case 6:
                                textPos = track[trackPos++];
                                step = Step.SecondArea;
                                break;
                            case 7:
                                textPos = track[trackPos++];
                                step = Step.ThirdArea;
                                break;
                            case 8:
                                textPos = track[trackPos++];
                                step = Step.FourthArea;
                                break;
                            case 9:
                                // Separator give-back with group 3 empty; the stored count is
                                // always 0, so no further record is pushed.
                                textPos = track[trackPos++];
                                value = track[trackPos++];
                                if (value > 0) {
                                    track[--trackPos] = value - 1;
                                    track[--trackPos] = textPos - 1;
                                    track[--trackPos] = 9;
                                }
                                step = Step.SeparatorMatched;
                                break;
                            case 10:
                                textPos = track[trackPos++];
                                step = Step.AfterLookahead;
                                break;
                            default:
                                runtextpos = track[trackPos++];
                                return;
                        }
                        break;
                }
            }
        }

        /// <summary>
        /// Forward scan to the first character passing the class; it returns false, with runtextpos
        /// at runtextend, when none is found.
        /// </summary>
        protected override bool FindFirstChar() {
            int textPos = runtextpos;
            string text = runtext;
            int remaining = runtextend - textPos;
            if (remaining > 0) {
                while (true) {
                    remaining--;
                    if (CharInClass(text[textPos++], "\0\u0002\008")) break;
                    if (remaining <= 0) {
                        runtextpos = textPos;
                        return false;
                    }
                }
                runtextpos = textPos - 1;
                return true;
            }
            return false;
        }

        /// <summary>
        /// Sizing hint for the track and stack arrays.
        /// </summary>
        protected override void InitTrackCount() {
            runtrackcount = 30;
        }

    }

    class BigSSNFactory34 : RegexRunnerFactory {
        protected override RegexRunner CreateInstance() {
            return new BigSSNRunner34();
        }
    }

    public class BigSSN : Regex {

        public BigSSN() {
            // capsize 7 again: group 0 plus the six groups of the pattern.
            pattern = "(?<!(\\w|\\d|-))([0-6]\\d\\d|7[01256]\\d|73[0123]|77[0123])([- ]?)(\\d{2})\\3(\\d{4})(?!(\\w|\\d|-))";
            roptions = RegexOptions.Compiled | RegexOptions.Singleline;
            factory = new BigSSNFactory34();
            capsize = 7;
            InitializeReferences();
        }
    }

    /// <summary>
    /// Runs the AMEX pattern: a four-character prefix from five alternatives as group 1, and an
    /// optional separator as group 2. Then come six characters, the same separator again and five
    /// characters.
    /// </summary>
    class AMEXRunner35 : RegexRunner {

        /// <summary>
        /// Resume points. In this runner opcodes 2 to 5 move to the next prefix alternative, 6
        /// undoes a capture and 7 gives back the separator.
        /// </summary>
        private enum Step {
            Start,
            Backtrack,
            Prefix2014,
            Prefix2149,
            Prefix2131,
            Prefix1800,
            PrefixMatched,
            SeparatorMatched
        }

        protected override void Go() {
            string text = runtext;
            int textEnd = runtextend;
            int textPos = runtextpos;
            int[] track = runtrack;
            int trackPos = runtrackpos;
            int[] stack = runstack;
            int stackPos = runstackpos;
            int value;
            int count;
            int index;
            Step step = Step.Start;

            while (true) {
                switch (step) {
                    case Step.Start:
                        // Bottom record, the starts of groups 0 and 1, and opcode 2, so a failure
                        // after the first prefix retries from here at Prefix2014.
                        track[--trackPos] = textPos;
                        track[--trackPos] = 0;
                        stack[--stackPos] = textPos;
                        track[--trackPos] = 1;
                        stack[--stackPos] = textPos;
                        track[--trackPos] = 1;
                        track[--trackPos] = textPos;
                        track[--trackPos] = 2;
                        step = Step.Backtrack;
                        // First prefix: '3' and one class test, then two more characters checked
                        // together by the back-counting loop.
                        if (textPos >= textEnd || text[textPos++] != '3'
                            || textPos >= textEnd || !CharInClass(text[textPos++], "\0\u0006\04578|}")
                            || textEnd - textPos < 2) break;
                        textPos += 2;
                        for (value = 2; value > 0 && CharInClass(text[textPos - value], "\0\0\u0001\t"); value--) { }
                        if (value > 0) break;
                        step = Step.PrefixMatched;
                        break;

                    case Step.Prefix2014:
                        // Literal prefixes are compared ordinally four characters at a time in the
                        // order 2014, 2149, 2131, 1800, and each one pushes the opcode for the
                        // next.
                        track[--trackPos] = textPos;
                        track[--trackPos] = 3;
                        step = Step.Backtrack;
                        if (textEnd - textPos < 4 || string.CompareOrdinal(text, textPos, "2014", 0, 4) != 0) break;
                        textPos += 4;
                        step = Step.PrefixMatched;
                        break;

                    case Step.Prefix2149:
                        track[--trackPos] = textPos;
                        track[--trackPos] = 4;
                        step = Step.Backtrack;
                        if (textEnd - textPos < 4 || string.CompareOrdinal(text, textPos, "2149", 0, 4) != 0) break;
                        textPos += 4;
                        step = Step.PrefixMatched;
                        break;

                    case Step.Prefix2131:
                        track[--trackPos] = textPos;
                        track[--trackPos] = 5;
                        step = Step.Backtrack;
                        if (textEnd - textPos < 4 || string.CompareOrdinal(text, textPos, "2131", 0, 4) != 0) break;
                        textPos += 4;
                        step = Step.PrefixMatched;
                        break;

                    case Step.Prefix1800:
                        // Last prefix. A miss pops group 1's start, group 0's start and then
                        // opcode 0, ending this attempt.
                        step = Step.Backtrack;
                        if (textEnd - textPos < 4 || string.CompareOrdinal(text, textPos, "1800", 0, 4) != 0) break;
                        textPos += 4;
                        step = Step.PrefixMatched;
                        break;

                    case Step.PrefixMatched:
                        // Close group 1, open group 2 and greedily take at most one separator,
                        // using the same counting as the SSN runners; opcode 7 is pushed only when
                        // a character was taken.
                        value = stack[stackPos++];
                        Capture(1, value, textPos);
                        track[--trackPos] = value;
                        track[--trackPos] = 6;
                        stack[--stackPos] = textPos;
                        track[--trackPos] = 1;
                        count = Math.Min(textEnd - textPos, 1);
                        value = count + 1;
                        while (--value > 0) {
                            if (!CharInClass(text[textPos++], "\0\u0004\0 !-.")) {
                                textPos--;
                                break;
                            }
                        }
                        if (count > value) {
                            track[--trackPos] = count - value - 1;
                            track[--trackPos] = textPos - 1;
                            track[--trackPos] = 7;
                        }
                        step = Step.SeparatorMatched;
                        break;

                    case Step.SeparatorMatched:
                        // Close group 2, then six characters, the backreference to group 2 and
                        // five characters. Example: "3412 345678 12345" takes ' ' as group 2 and
                        // needs ' ' again after "345678". In "341234567812345" group 2 is empty,
                        // and the backreference consumes nothing.
                        value = stack[stackPos++];
                        Capture(2, value, textPos);
                        track[--trackPos] = value;
                        track[--trackPos] = 6;
                        step = Step.Backtrack;
                        if (textEnd - textPos < 6) break;
                        textPos += 6;
                        for (value = 6; value > 0 && CharInClass(text[textPos - value], "\0\0\u0001\t"); value--) { }
                        if (value > 0) break;
                        if (!IsMatched(2) || (value = MatchLength(2)) > textEnd - textPos) break;
                        index = MatchIndex(2) + value;
                        textPos += value;
                        for (; value > 0 && text[index - value] == text[textPos - value]; value--) { }
                        if (value > 0) break;
                        if (textEnd - textPos < 5) break;
                        textPos += 5;
                        for (value = 5; value > 0 && CharInClass(text[textPos - value], "\0\0\u0001\t"); value--) { }
                        if (value > 0) break;
                        // Close group 0 from the start pushed at Step.Start and return with
                        // runtextpos at the match end.
                        value = stack[stackPos++];
                        Capture(0, value, textPos);
                        track[--trackPos] = value;
                        track[--trackPos] = 6;
                        runtextpos = textPos;
                        return;

                    case Step.Backtrack:
                        // Sync, grow and reload storage before popping an opcode, as in the other
                        // runners.
                        runtrackpos = trackPos;
                        runstackpos = stackPos;
                        EnsureStorage();
                        trackPos = runtrackpos;
                        stackPos = runstackpos;
                        track = runtrack;
                        stack = runstack;
                        switch (track[trackPos++]) {
                            case 1:
                                stackPos++;
                                break;
                            case 2:
                                textPos = track[trackPos++];
                                step = Step.Prefix2014;
                                break;
                            case 3:
                                textPos = track[trackPos++];
                                step = Step.Prefix2149;
                                break;
                            case 4:
                                textPos = track[trackPos++];
                                step = Step.Prefix2131;
                                break;
                            case 5:
                                textPos = track[trackPos++];
                                step = Step.Prefix1800;
                                break;
                            case 6:
                                stack[--stackPos] = track[trackPos++];
                                Uncapture();
                                break;
                            case 7:
                                // Separator give-back: resume one character earlier with group 2
                                // empty. The stored count is always 0, so no further record is
                                // pushed.
                                textPos = track[trackPos++];
                                value = track[trackPos++];
                                if (value > 0) {
                                    track[--trackPos] = value - 1;
                                    track[--trackPos] = textPos - 1;
                                    track[--trackPos] = 7;
                                }
                                step = Step.SeparatorMatched;
                                break;
                            default:
                                // Bottom record: restore the start position and return with no
                                // group 0 capture.
                                runtextpos = track[trackPos++];
                                return;
                        }
                        break;
                }
            }
        }

        /// <summary>
        /// Forward scan for the first character passing this runner's class, with the same return
        /// rules as the other runners.
        /// </summary>
        protected override bool FindFirstChar() {
            int textPos = runtextpos;
            string text = runtext;
            int remaining = runtextend - textPos;
            if (remaining > 0) {
                while (true) {
                    remaining--;
                    if (CharInClass(text[textPos++], "\0\u0002\014")) break;
                    if (remaining <= 0) {
                        runtextpos = textPos;
                        return false;
                    }
                }
                runtextpos = textPos - 1;
                return true;
            }
            return false;
        }

        /// <summary>
        /// Sizing hint for the track and stack arrays.
        /// </summary>
        protected override void InitTrackCount() {
            runtrackcount = 16;
        }

    }

    class AMEXFactory35 : RegexRunnerFactory {
        protected override RegexRunner CreateInstance() {
            return new AMEXRunner35();
        }
    }

    public class AMEX : Regex {

        public AMEX() {
            // capsize 3: group 0, the prefix group and the separator group.
            pattern = "(3[4|7]\\d{2}|2014|2149|2131|1800)([ -]?)\\d{6}\\2\\d{5}";
            roptions = RegexOptions.Compiled | RegexOptions.Singleline;
            factory = new AMEXFactory35();
            capsize = 3;
            InitializeReferences();
        }
    }

}
