// Stand-in for Infragistics.Shared (ResourceCustomizer) and Infragistics.Win.CalcEngine
// (UltraCalcFunction, IFormulaProvider): the members that 002, 003 and 005 use.
using System.Collections.Generic;

namespace Infragistics.Shared
{
    /// <summary>Keeps replacement texts for resource names; a name without one has none.</summary>
    public class ResourceCustomizer
    {
        private readonly Dictionary<string, string> texts = new Dictionary<string, string>();

        public void SetCustomizedString(string name, string text) { texts[name] = text; }

        public string GetCustomizedString(string name)
        {
            string text;
            return texts.TryGetValue(name, out text) ? text : null;
        }

        public void ResetAllCustomizedStrings() { texts.Clear(); }
    }
}

namespace Infragistics.Win.CalcEngine
{
    /// <summary>A function that a formula can call.</summary>
    public abstract class UltraCalcFunction
    {
        public abstract string Name { get; }
    }

    /// <summary>What gives formulas their references and functions.</summary>
    public interface IFormulaProvider
    {
        string Formula { get; set; }
    }
}
