/*
 * Gives the DT wrapper's strings through a ResourceManager created on first use, with an optional
 * culture override.
 */
namespace COMWrapperDT.My.Resources
{
    /// <summary>Strings of the DT host wrapper (COMWrapperDTResource.resx).</summary>
    internal class COMWrapperDTResource
    {
        static global::System.Resources.ResourceManager resourceMan;

        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                // Created on the first access and kept for later ones.
                if (resourceMan == null)
                    resourceMan = new global::System.Resources.ResourceManager("COMWrapperDT.Properties.COMWrapperDTResource", typeof(COMWrapperDTResource).Assembly);
                return resourceMan;
            }
        }

        /// <summary>
        /// When null, lookups use the current UI culture.
        /// </summary>
        internal static global::System.Globalization.CultureInfo Culture { get; set; }

        internal static string unex_COM_exception { get { return ResourceManager.GetString("unex_COM_exception", Culture); } }
    }
}
