using System.Globalization;

namespace DiagramWizard
{
    /// <summary>
    /// Language codes that help file names carry.
    /// </summary>
    static class LCID
    {
        /// <summary>The three-letter code of a culture id, e.g. 1033 gives "ENU".</summary>
        public static string GetLanguageText(int lcid)
        {
            return new CultureInfo(lcid).ThreeLetterWindowsLanguageName;
        }
    }
}
