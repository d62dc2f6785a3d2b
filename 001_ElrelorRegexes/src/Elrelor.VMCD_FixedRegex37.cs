/*
 * Compiled regex matching sixteen digits starting with 6011, 4 or 51–55 in four-digit groups, each
 * followed by its own optional space or hyphen.
 */
namespace Elrelor.Regexes
{
public class VMCD_Fixed: System.Text.RegularExpressions.Regex
{
	public VMCD_Fixed()
		: base("((6011)|(4\\d{3})|(5[1-5]\\d{2}))[ -]?(\\d{4}[ -]?){3}",
			System.Text.RegularExpressions.RegexOptions.Compiled | System.Text.RegularExpressions.RegexOptions.Singleline)
	{
	}
}
} // end of namespace Elrelor.Regexes
