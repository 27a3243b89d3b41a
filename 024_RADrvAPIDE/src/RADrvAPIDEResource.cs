/*
 * Gives typed access to the error strings of the DE access path. Each property looks up its key in
 * one shared ResourceManager, using the Culture set below.
 */
namespace My.Resources
{
    /// <summary>Strings of the DE access path (RADrvAPIDEResource.resx).</summary>
    internal class RADrvAPIDEResource
    {
        static global::System.Resources.ResourceManager resourceMan;

        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                // The manager is built on the first read of any string and reused for every read
                // after that.
                if (resourceMan == null)
                    resourceMan = new global::System.Resources.ResourceManager("RADrvAPIDE.Properties.RADrvAPIDEResource", typeof(RADrvAPIDEResource).Assembly);
                return resourceMan;
            }
        }

        /// <summary>
        /// While this is null, GetString uses the current UI culture. Setting it changes the
        /// language of every string below.
        /// </summary>
        internal static global::System.Globalization.CultureInfo Culture { get; set; }

        internal static string command_write_error { get { return ResourceManager.GetString("command_write_error", Culture); } }
        internal static string control_write_error { get { return ResourceManager.GetString("control_write_error", Culture); } }
        internal static string logicStatus_fdbk_read_error { get { return ResourceManager.GetString("logicStatus_fdbk_read_error", Culture); } }
        internal static string LogicCommand_Error { get { return ResourceManager.GetString("LogicCommand_Error", Culture); } }
        internal static string Reference_Error { get { return ResourceManager.GetString("Reference_Error", Culture); } }
    }
}
