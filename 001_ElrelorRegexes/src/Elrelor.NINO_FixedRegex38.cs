/*
 * Compiled regex matching one letter, an optional second letter, six digits, then A, B, C or D.
 */
namespace Elrelor.Regexes
{
public class NINO_Fixed: System.Text.RegularExpressions.Regex
{
	public NINO_Fixed()
		: base("[A-CEGHJ-PR-TW-Z][A-CEGHJ-NPR-TW-Z]?\\d{2}?\\d{2}?\\d{2}?[ABCD]",
			System.Text.RegularExpressions.RegexOptions.Compiled | System.Text.RegularExpressions.RegexOptions.Singleline)
	{
	}
}
} // end of namespace Elrelor.Regexes
