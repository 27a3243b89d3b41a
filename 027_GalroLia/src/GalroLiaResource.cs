/*
 * Gives typed, read-only access to the localized strings and one bitmap of the wizard browser and
 * launchers. Every property looks up its key through one shared ResourceManager, passing the
 * Culture property, so setting Culture once changes the language of every later lookup. The
 * manager is built on first use and then reused. No looked-up value is kept, so each property read
 * does a new lookup.
 */
namespace GalroLia.My.Resources
{
    /// <summary>Strings and images of the wizard browser and launchers (GalroLiaResource.resx).</summary>
    internal class GalroLiaResource
    {
        /// <summary>
        /// Stays null until ResourceManager is first read, so no resources are touched until a
        /// string or the bitmap is needed.
        /// </summary>
        static global::System.Resources.ResourceManager resourceMan;

        /// <summary>
        /// The manager reads the embedded resource named GalroLia.Properties.GalroLiaResource in
        /// this class's own assembly. That manifest name, not this class's namespace, must match
        /// the compiled .resx, or every lookup below throws MissingManifestResourceException.
        /// </summary>
        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                // Built on the first read and reused for every read after it.
                if (resourceMan == null)
                    resourceMan = new global::System.Resources.ResourceManager("GalroLia.Properties.GalroLiaResource", typeof(GalroLiaResource).Assembly);
                return resourceMan;
            }
        }

        /// <summary>
        /// While this is null, GetString and GetObject fall back to the current thread's UI
        /// culture. Setting it makes every property below return that culture's entries, with the
        /// neutral resources used where the culture has none.
        /// </summary>
        internal static global::System.Globalization.CultureInfo Culture { get; set; }

        /// <summary>
        /// Each string property looks up its own name as the key. A key absent from the resources
        /// yields null rather than an exception, so code that formats or joins these texts has to
        /// cope with null.
        /// </summary>
        internal static string aborting_wizard { get { return ResourceManager.GetString("aborting_wizard", Culture); } }
        internal static string always_trust_publisher { get { return ResourceManager.GetString("always_trust_publisher", Culture); } }
        internal static string assert_wizard_safe { get { return ResourceManager.GetString("assert_wizard_safe", Culture); } }
        internal static string class_not_have_attribute { get { return ResourceManager.GetString("class_not_have_attribute", Culture); } }
        internal static string compatible_wizard_list { get { return ResourceManager.GetString("compatible_wizard_list", Culture); } }
        internal static string DA_exception_unkwn { get { return ResourceManager.GetString("DA_exception_unkwn", Culture); } }
        internal static string ensure_DA_in_constructor_only { get { return ResourceManager.GetString("ensure_DA_in_constructor_only", Culture); } }
        internal static string error_1 { get { return ResourceManager.GetString("error_1", Culture); } }
        internal static string exception_create_BF { get { return ResourceManager.GetString("exception_create_BF", Culture); } }
        internal static string exception_DA_cant_be_null { get { return ResourceManager.GetString("exception_DA_cant_be_null", Culture); } }
        internal static string exception_DT_schema_create { get { return ResourceManager.GetString("exception_DT_schema_create", Culture); } }
        internal static string exception_in_generic { get { return ResourceManager.GetString("exception_in_generic", Culture); } }
        internal static string exception_launch_wizard { get { return ResourceManager.GetString("exception_launch_wizard", Culture); } }
        internal static string exception_LaunchModalForm { get { return ResourceManager.GetString("exception_LaunchModalForm", Culture); } }
        internal static string exception_listWizards { get { return ResourceManager.GetString("exception_listWizards", Culture); } }
        internal static string exception_LMF_param { get { return ResourceManager.GetString("exception_LMF_param", Culture); } }
        internal static string exception_load_assembly { get { return ResourceManager.GetString("exception_load_assembly", Culture); } }
        internal static string exception_port { get { return ResourceManager.GetString("exception_port", Culture); } }
        internal static string exception_read_SPA { get { return ResourceManager.GetString("exception_read_SPA", Culture); } }
        /// <summary>
        /// ResourceManager matches keys case-sensitively by default, so a property name such as
        /// fail_brand_code must equal its .resx key character for character.
        /// </summary>
        internal static string fail_brand_code { get { return ResourceManager.GetString("fail_brand_code", Culture); } }
        internal static string fail_cast_DT_DA { get { return ResourceManager.GetString("fail_cast_DT_DA", Culture); } }
        internal static string fail_cast_object { get { return ResourceManager.GetString("fail_cast_object", Culture); } }
        internal static string fail_config_code { get { return ResourceManager.GetString("fail_config_code", Culture); } }
        internal static string fail_convert_rev_string { get { return ResourceManager.GetString("fail_convert_rev_string", Culture); } }
        internal static string fail_create_browser { get { return ResourceManager.GetString("fail_create_browser", Culture); } }
        internal static string fail_create_class_assembly { get { return ResourceManager.GetString("fail_create_class_assembly", Culture); } }
        internal static string fail_create_data_members { get { return ResourceManager.GetString("fail_create_data_members", Culture); } }
        internal static string fail_custom_code { get { return ResourceManager.GetString("fail_custom_code", Culture); } }
        internal static string fail_family_code { get { return ResourceManager.GetString("fail_family_code", Culture); } }
        internal static string fail_get_list_wizards { get { return ResourceManager.GetString("fail_get_list_wizards", Culture); } }
        internal static string fail_get_types_assembly { get { return ResourceManager.GetString("fail_get_types_assembly", Culture); } }
        internal static string fail_load_assembly { get { return ResourceManager.GetString("fail_load_assembly", Culture); } }
        internal static string fail_make_DA { get { return ResourceManager.GetString("fail_make_DA", Culture); } }
        internal static string fail_online_status { get { return ResourceManager.GetString("fail_online_status", Culture); } }
        internal static string fail_pass_read_only { get { return ResourceManager.GetString("fail_pass_read_only", Culture); } }
        internal static string fail_port_number { get { return ResourceManager.GetString("fail_port_number", Culture); } }
        internal static string install_run_undistributed { get { return ResourceManager.GetString("install_run_undistributed", Culture); } }
        internal static string install_run_wizard { get { return ResourceManager.GetString("install_run_wizard", Culture); } }
        internal static string launch_wizard_error { get { return ResourceManager.GetString("launch_wizard_error", Culture); } }
        internal static string need_DE_502 { get { return ResourceManager.GetString("need_DE_502", Culture); } }
        internal static string no_construct_wizard { get { return ResourceManager.GetString("no_construct_wizard", Culture); } }
        internal static string no_DA_fail_DAD { get { return ResourceManager.GetString("no_DA_fail_DAD", Culture); } }
        internal static string no_wizards { get { return ResourceManager.GetString("no_wizards", Culture); } }
        internal static string not_implemented { get { return ResourceManager.GetString("not_implemented", Culture); } }
        internal static string not_signed { get { return ResourceManager.GetString("not_signed", Culture); } }
        internal static string publisher_auth { get { return ResourceManager.GetString("publisher_auth", Culture); } }
        internal static string run_no_prompt { get { return ResourceManager.GetString("run_no_prompt", Culture); } }
        internal static string sign_wizard_info { get { return ResourceManager.GetString("sign_wizard_info", Culture); } }
        internal static string sign_wizard_text { get { return ResourceManager.GetString("sign_wizard_text", Culture); } }
        internal static string trust_from_publisher { get { return ResourceManager.GetString("trust_from_publisher", Culture); } }
        internal static string trust_not_signed { get { return ResourceManager.GetString("trust_not_signed", Culture); } }
        internal static string unkwn_date_time { get { return ResourceManager.GetString("unkwn_date_time", Culture); } }
        internal static string unsign_wizard_info { get { return ResourceManager.GetString("unsign_wizard_info", Culture); } }
        internal static string unsign_wizard_text { get { return ResourceManager.GetString("unsign_wizard_text", Culture); } }
        internal static string unsupported_DE { get { return ResourceManager.GetString("unsupported_DE", Culture); } }
        /// <summary>
        /// This is the only entry that is not a string. GetObject returns the stored object and the
        /// cast requires it to be a Bitmap: an entry of another type throws InvalidCastException
        /// here, while a missing entry gives null.
        /// </summary>
        internal static global::System.Drawing.Bitmap WizardFolder { get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("WizardFolder", Culture); } }
    }
}
