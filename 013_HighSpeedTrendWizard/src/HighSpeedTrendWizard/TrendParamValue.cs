/*
 * Pairs a parameter identifier with the text to show for it. ToString returns that text, so
 * anything that formats the object through ToString shows it instead of the type name.
 */
namespace HighSpeedTrendWizard
{
    public class TrendParamValue
    {
        public TrendParamValue(ParameterID id, string displayString)
        {
            ID = id;
            DisplayString = displayString;
        }

        public TrendParamValue()
        {
            ID = new ParameterID();
            DisplayString = "hello";
        }

        public ParameterID ID { get; private set; }
        public string DisplayString { get; private set; }

        public override string ToString()
        {
            return DisplayString;
        }
    }
}
