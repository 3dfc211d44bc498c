using AssemConverter.Core;
using AssemConverter.ElementsSet;

namespace AssemConverter.Converters
{
    /// <summary>
    /// Filter for including some conversion filters in
    /// </summary>
    public interface IConvertFilter
    {
        /// <summary>
        /// Include particular element
        /// </summary>
        /// <param name="element">Element</param>
        /// <returns>Include particular element</returns>
        bool IncludeElement(ElementBase element);
    }
}
