/*
 * Checks that each regex type in Classes finds exactly the same matches as a plain Regex rebuilt
 * from its own pattern and options. Every theory passes one type and one fixed text set to
 * AssertSameAsOwnPattern, which creates the type, runs both regexes on each text and compares
 * per-match group descriptions and IsMatch. The final theory joins every set into one
 * CRLF-separated document, so matches also start after line breaks and deep into the input.
 */
using System;
using System.Linq;
using System.Text.RegularExpressions;
using Elrelor.Regexes;
using Xunit;

namespace Elrelor.Regexes.Tests
{
    public class RegexClassTests
    {
        /// <summary>
        /// Each type must derive from Regex and have a public parameterless constructor, or the
        /// Activator call or cast in AssertSameAsOwnPattern throws.
        /// </summary>
        public static TheoryData<Type> Classes => new TheoryData<Type>
        {
            typeof(BigSSN), typeof(BigSSN_B), typeof(BigSSN_Old), typeof(BigSSN_Deprecated),
            typeof(AMEX), typeof(VMCD), typeof(VMCD_Fixed), typeof(NINO_Fixed), typeof(NINO_Fixed_B)
        };

        /// <summary>
        /// Neighbouring letters, underscores, hyphens, extra digits and non-ASCII digits and
        /// letters sit around the numbers, so any difference in boundary or lookaround handling
        /// changes the match list.
        /// </summary>
        static readonly string[] SsnTexts =
        {
            "123-45-6789", "123 45 6789", "123456789", "123-45 6789", "123-456789",
            "SSN: 078-05-1120.", "(699-99-9999)", "x123-45-6789", "123-45-6789x", "_123-45-6789", "123-45-6789_",
            "-123-45-6789", "123-45-6789-", "1123-45-6789", "123-45-67890", "é123-45-6789", "123-45-6789é",
            "١٢٣-٤٥-٦٧٨٩", "١123-45-6789", "700-12-3456", "712-12-3456", "734-12-3456", "733-12-3456",
            "770-12-3456", "773-12-3456", "774-12-3456", "800-12-3456",
            "001-01-0001", "009-12-3456", "000-12-3456", "010-733-12-3456", "750-773-12-3456", "010-12-3456",
            "111-22-3333 444 55 6666 777889999"
        };

        static readonly string[] CardTexts =
        {
            "4111-1111-1111-1111", "4111 1111 1111 1111", "4111111111111111", "4111 1111-1111 1111",
            "4111-1111-1111-1111-", "5500 0000 0000 0004", "5100-0000-0000-0000", "5600-0000-0000-0000",
            "6011-0000-0000-0004", "6011000000000004", "411-1111-1111-1111",
            "3782 822463 10005", "371449635398431", "3782-822463 10005", "3|12 345678 90123", "3512 345678 90123",
            "2014-123456-12345", "2149 123456 12345", "2131123456123451", "1800 123456 12345",
            "card 4111 1111 1111 1111 exp 12/30, amex 3400-000000-00009"
        };

        static readonly string[] NinoTexts =
        {
            "AB123456C", "ab123456c", "AB12C", "AB1234C", "A123456D", "A12D", "AB12345C", "AB 12 34 56 C",
            "QQ123456A", "DA123456A", "AD123456A", "AO123456A", "AB123456E", "xAB123456C", "AB123456Cz",
            "NI: JG103759A, ZZ999999D; CE12B"
        };

        /// <summary>
        /// Empty and whitespace inputs make two regexes that both find nothing compare equal, as
        /// two empty arrays.
        /// </summary>
        static readonly string[] NearMisses =
        {
            "", " ", "-", "no numbers here", "12-34-5678", "1234-5678", "--- ---", "_", "\n123-45-6789\n",
            "0", "AB", "4111", "3782"
        };

        [Theory, MemberData(nameof(Classes))]
        public void SsnTextsMatchOwnPattern(Type type) => AssertSameAsOwnPattern(type, SsnTexts);

        [Theory, MemberData(nameof(Classes))]
        public void CardTextsMatchOwnPattern(Type type) => AssertSameAsOwnPattern(type, CardTexts);

        [Theory, MemberData(nameof(Classes))]
        public void NinoTextsMatchOwnPattern(Type type) => AssertSameAsOwnPattern(type, NinoTexts);

        [Theory, MemberData(nameof(Classes))]
        public void NearMissesMatchOwnPattern(Type type) => AssertSameAsOwnPattern(type, NearMisses);

        [Theory, MemberData(nameof(Classes))]
        public void WholeDocumentMatchesOwnPattern(Type type)
        {
            string document = string.Join("\r\n", SsnTexts.Concat(CardTexts).Concat(NinoTexts).Concat(NearMisses));
            // At least one match must turn up in the combined text, so a type that never matches
            // anything cannot pass here.
            Assert.NotEmpty(AssertSameAsOwnPattern(type, new[] { document }));
        }

        static string[] AssertSameAsOwnPattern(Type type, string[] texts)
        {
            var regex = (Regex)Activator.CreateInstance(type);
            // The reference copies only the pattern text and options, so both regexes run the same
            // pattern and any difference comes from the type's own matching.
            var own = new Regex(regex.ToString(), regex.Options);
            var found = texts.SelectMany(text =>
            {
                // SequenceEqual compares in order, so the same matches found in a different order
                // still fail.
                var expected = Describe(own.Matches(text));
                var actual = Describe(regex.Matches(text));
                Assert.True(expected.SequenceEqual(actual),
                    $"{type.Name} on \"{text}\": expected [{string.Join(" ", expected)}] but got [{string.Join(" ", actual)}]");
                // IsMatch is compared separately because a regex can take a different path for it
                // than for Matches.
                Assert.Equal(own.IsMatch(text), regex.IsMatch(text));
                return actual;
            }).ToArray();
            return found;
        }

        /// <summary>
        /// Each match becomes one string of all its groups, group 0 first, as "index:value", or "-"
        /// for a group that did not take part, joined by '|'; a match of "123-45-6789" at 0 with
        /// one failed group gives "0:123-45-6789|-".
        /// </summary>
        static string[] Describe(MatchCollection matches) =>
            matches.Cast<Match>()
                .Select(m => string.Join("|", m.Groups.Cast<Group>().Select(g => g.Success ? $"{g.Index}:{g.Value}" : "-")))
                .ToArray();
    }
}
