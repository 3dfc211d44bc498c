/*
 * Delegates each include decision to DebugFilters.FilterIt instead of the base filter's rule.
 */
using AssemConverter.Core;
using AssemConverter.ElementsSet;

namespace AssemConverter.Converters
{
	public class DebugConvertFilter : ConvertFilter
	{
		public override bool IncludeElement(ElementBase element)
		{
			return DebugFilters.FilterIt(element);
		}
	}
}
