/*
 * Compiled regex matching one or two restricted letters, six digits and a final A–D, bounded by \b
 * word boundaries at both ends.
 */
namespace Elrelor.Regexes
{
public class NINO_Fixed_B: System.Text.RegularExpressions.Regex
{
	public NINO_Fixed_B()
		: base("\\b[A-CEGHJ-PR-TW-Z][A-CEGHJ-NPR-TW-Z]?\\d{2}?\\d{2}?\\d{2}?[ABCD]\\b",
			System.Text.RegularExpressions.RegexOptions.Compiled | System.Text.RegularExpressions.RegexOptions.Singleline)
	{
	}
}
} // end of namespace Elrelor.Regexes
