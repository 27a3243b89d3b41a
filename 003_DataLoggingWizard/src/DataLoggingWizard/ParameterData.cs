namespace DataLoggingWizard
{
    /// <summary>
    /// One row of the logging choice: the parameter and the bit to log (-1 the whole value, -2 a parameter without bits).
    /// </summary>
    public class ParameterData
    {
        public ParamInfo ParameterInformation;
        public int BitToRead;
    }
}
