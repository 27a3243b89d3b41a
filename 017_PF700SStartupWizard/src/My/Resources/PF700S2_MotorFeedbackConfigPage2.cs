/*
 * Strongly typed accessor for one localized string resource. ResourceManager builds the manager on
 * first use from the embedded resource base name. Each string property then looks up its key
 * through that manager, using the culture held in Culture.
 */
namespace My.Resources
{
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    internal class PF700S2_MotorFeedbackConfigPage2
    {
        private static global::System.Resources.ResourceManager resourceMan;

        private static global::System.Globalization.CultureInfo resourceCulture;

        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal PF700S2_MotorFeedbackConfigPage2()
        {
        }

        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                // Created on the first access and cached in the static field, so later calls reuse
                // the same manager.
                if (object.ReferenceEquals(resourceMan, null))
                {
                    // The base name must match an embedded resources file in this assembly;
                    // otherwise lookups throw MissingManifestResourceException.
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("PF700S_StartupWizard.PF700S2_MotorFeedbackConfigPage2_Resources.PF700S2_Motor" +
                            "FeedbackConfigPage2", typeof(PF700S2_MotorFeedbackConfigPage2).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }

        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture
        {
            get
            {
                // Null by default, in which case ResourceManager looks strings up with the current
                // thread's UI culture.
                return resourceCulture;
            }
            set
            {
                resourceCulture = value;
            }
        }

        /// <summary>
        ///   Looks up a localized string similar to Primary and Secondary Feedback cannot be the same..
        /// </summary>
        internal static string PrimAndSecCannotBeSame
        {
            get
            {
                // IsPageLegal on the feedback page sets this text as the error on both select
                // combo boxes.
                return ResourceManager.GetString("PrimAndSecCannotBeSame", resourceCulture);
            }
        }
    }
}
