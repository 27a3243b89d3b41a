/*
 * Exposes typed accessors over two string tables of resources embedded in the assembly. Each
 * property asks its ResourceManager for the key that matches its own name. The lookup happens on
 * every read, so it follows the current UI culture at that moment. GetString returns null for a
 * key the table lacks. The wizard's pages use these strings as titles, tree texts and control
 * captions.
 */
using System.Resources;

namespace PF755_PCAMWizard.My.Resources
{
    /// <summary>The strings of Resources.resx.</summary>
    internal static class Resources
    {
        /// <summary>
        /// The manager loads resources by this base name, not by this class's namespace or name.
        /// </summary>
        internal static readonly ResourceManager ResourceManager = new ResourceManager("PF755_PCAMWizard.Properties.Resources", typeof(Resources).Assembly);
        /// <summary>
        /// ResourceManager caches the loaded resource set after the first lookup, so repeated reads
        /// do not reload the file.
        /// </summary>
        internal static string TreeWizardTitle { get { return ResourceManager.GetString("TreeWizardTitle"); } }
        internal static string WelcomeTitle { get { return ResourceManager.GetString("WelcomeTitle"); } }
        internal static string WelcomeText { get { return ResourceManager.GetString("WelcomeText"); } }
        /// <summary>
        /// Title and tree text of the control settings page, set through PageRows.Title.
        /// </summary>
        internal static string ControlSettings { get { return ResourceManager.GetString("ControlSettings"); } }
        /// <summary>
        /// Caption of the checkbox that switches the auxiliary cam on.
        /// </summary>
        internal static string UseAuxCam { get { return ResourceManager.GetString("UseAuxCam"); } }
        internal static string XAxisScaling { get { return ResourceManager.GetString("XAxisScaling"); } }
        internal static string YAxisScaling { get { return ResourceManager.GetString("YAxisScaling"); } }
        /// <summary>
        /// Title of the page that lists the chosen cam parameters.
        /// </summary>
        internal static string InfoSummary { get { return ResourceManager.GetString("InfoSummary"); } }
        /// <summary>
        /// Extra line the summary page adds when the auxiliary cam is off.
        /// </summary>
        internal static string InfoAuxCamUnused { get { return ResourceManager.GetString("InfoAuxCamUnused"); } }
        /// <summary>The cam page's show/hide button pictures: no art, the buttons show their text.</summary>
        internal static System.Drawing.Bitmap Bitmap1 { get { return null; } }
        internal static System.Drawing.Bitmap Bitmap2 { get { return null; } }
        internal static System.Drawing.Bitmap Bitmap3 { get { return null; } }
        internal static System.Drawing.Bitmap Bitmap4 { get { return null; } }
    }

    /// <summary>The strings of PF755_Cam_Page2.resx.</summary>
    internal static class PF755_Cam_Page2
    {
        /// <summary>
        /// Here the base name matches this class's namespace and name.
        /// </summary>
        internal static readonly ResourceManager ResourceManager = new ResourceManager("PF755_PCAMWizard.My.Resources.PF755_Cam_Page2", typeof(PF755_Cam_Page2).Assembly);
        internal static string Acceleration { get { return ResourceManager.GetString("Acceleration"); } }
        internal static string AccelerationCurve { get { return ResourceManager.GetString("AccelerationCurve"); } }
        internal static string AccelerationPointList { get { return ResourceManager.GetString("AccelerationPointList"); } }
        internal static string CamTitle { get { return ResourceManager.GetString("CamTitle"); } }
        internal static string ChangeParameter { get { return ResourceManager.GetString("ChangeParameter"); } }
        internal static string EndPointError { get { return ResourceManager.GetString("EndPointError"); } }
        internal static string Jerk { get { return ResourceManager.GetString("Jerk"); } }
        internal static string JerkCurve { get { return ResourceManager.GetString("JerkCurve"); } }
        internal static string JerkPointList { get { return ResourceManager.GetString("JerkPointList"); } }
        internal static string Overlay { get { return ResourceManager.GetString("Overlay"); } }
        internal static string PointToolTip { get { return ResourceManager.GetString("PointToolTip"); } }
        internal static string PointTypeToolTip { get { return ResourceManager.GetString("PointTypeToolTip"); } }
        internal static string Position { get { return ResourceManager.GetString("Position"); } }
        internal static string PositionCurve { get { return ResourceManager.GetString("PositionCurve"); } }
        internal static string PositionPointList { get { return ResourceManager.GetString("PositionPointList"); } }
        internal static string Tile { get { return ResourceManager.GetString("Tile"); } }
        internal static string TitleLabel { get { return ResourceManager.GetString("TitleLabel"); } }
        internal static string Velocity { get { return ResourceManager.GetString("Velocity"); } }
        internal static string VelocityCurve { get { return ResourceManager.GetString("VelocityCurve"); } }
        internal static string VelocityPointList { get { return ResourceManager.GetString("VelocityPointList"); } }
    }
}
