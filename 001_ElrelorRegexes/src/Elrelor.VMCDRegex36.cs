/*
 * Compiled regex matching sixteen digits starting with 4 or 51–55 in four-digit groups; group 4
 * captures the separator and \4 reuses it throughout.
 */
namespace Elrelor.Regexes
{
public class VMCD: System.Text.RegularExpressions.Regex
{
	public VMCD()
		: base("((4\\d{3})|(5[1-5]\\d{2}))([ -]?)\\d{4}\\4\\d{4}\\4\\d{4}",
			System.Text.RegularExpressions.RegexOptions.Compiled | System.Text.RegularExpressions.RegexOptions.Singleline)
	{
	}
}
} // end of namespace Elrelor.Regexes
