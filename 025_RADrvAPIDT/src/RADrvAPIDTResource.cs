/*
 * Looks up localized strings for the DT access path through one lazily created ResourceManager.
 * Each string property reads its key at call time, using the Culture property.
 */
namespace RADrvAPIDT.My.Resources
{
    /// <summary>Strings of the DT access path (RADrvAPIDTResource.resx).</summary>
    internal class RADrvAPIDTResource
    {
        static global::System.Resources.ResourceManager resourceMan;

        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                // Created on first use and kept in the static field, so later lookups reuse it.
                if (resourceMan == null)
                    resourceMan = new global::System.Resources.ResourceManager("RADrvAPIDT.Properties.RADrvAPIDTResource", typeof(RADrvAPIDTResource).Assembly);
                return resourceMan;
            }
        }

        /// <summary>
        /// Left null, GetString falls back to the current UI culture; setting it switches the
        /// language of every string property below.
        /// </summary>
        internal static global::System.Globalization.CultureInfo Culture { get; set; }

        internal static string in_function { get { return ResourceManager.GetString("in_function", Culture); } }
        internal static string read_only { get { return ResourceManager.GetString("read_only", Culture); } }
        internal static string ControlLost { get { return ResourceManager.GetString("ControlLost", Culture); } }
        internal static string NoSetCmdRef { get { return ResourceManager.GetString("NoSetCmdRef", Culture); } }
        internal static string cant_make_SchemCreator { get { return ResourceManager.GetString("cant_make_SchemCreator", Culture); } }
    }
}
