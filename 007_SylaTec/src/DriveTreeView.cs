/*
 * Shows drive nodes in a WinForms tree whose children are loaded lazily by one shared background
 * worker thread, and keeps the selection on nodes that are both selectable and shown. Static
 * dictionaries guarded by AsyncObject map each API form and main-thread device access to
 * per-thread device access clones and to diagram sets, so worker callbacks can get a device access
 * of their own. Setting a selection runs a search that walks from the requested node to a
 * selectable one. When the search meets a node that is not yet initialized, it asks that node to
 * initialize, records itself as the current search and queues a retry on the worker. The retry
 * later selects through the creating thread's invoker. Per-type option objects raise private
 * events, so nodes that got their options through GetOptions learn of later changes; port 0 items
 * can get options that merge the real and virtual settings.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using ZenmeTro;
using System.Windows.Forms;
using System.Drawing;

namespace SylaTec
{
    /// <summary>
    /// Summary description for DriveTreeView.
    /// </summary>
    public sealed class DriveTreeView : System.Windows.Forms.TreeView, IDriveTreeLocation
    {
        /// <summary>
        /// Keyed by API form plus main-thread device access, each inner dictionary maps a thread to
        /// the device access used on it. SetMainThreadDA stores the main thread's own entry,
        /// GetDeviceAccess adds clones for other threads, and RemoveNonMainDAs disposes those
        /// clones when the worker exits. The dictionary is static, so every tree shares it, and it
        /// is read and written only under AsyncObject.
        /// </summary>
        private static Dictionary<APIFormDA_ID, Dictionary<ThreadID, ZenmeTro.DeviceAccess>> m_ThreadDeviceAccess = new Dictionary<APIFormDA_ID, Dictionary<ThreadID, ZenmeTro.DeviceAccess>>();
        /// <summary>
        /// Holds the diagram set registered for each device access by SetMainThreadDiagramSet and
        /// read by GetDiagramSet; entries whose key no longer has a device access are dropped in
        /// Dispose.
        /// </summary>
        private static Dictionary<ExactDA_ID, ZenmeTro.IDiagramSet> m_DiagramDocData = new Dictionary<ExactDA_ID, ZenmeTro.IDiagramSet>();
        /// <summary>
        /// Holds one root document per API form, created on first access by the
        /// IDriveTreeLocation.Document getter, so all trees on the same form share one document
        /// hierarchy.
        /// </summary>
        internal static Dictionary<APIFormID, DriveTreeViewDoc> m_BaseDocuments = new Dictionary<APIFormID, DriveTreeViewDoc>();

        /// <summary>
        /// Image cache shared by all trees and filled once by the first constructor. For each
        /// designer image it holds four entries in a fixed order: plain, red X overlay, not-equals
        /// overlay, then both overlays. Base image i therefore sits at index 4*i; for example, the
        /// both-overlays variant of base image 2 is at index 11.
        /// </summary>
        private static List<System.Drawing.Image> m_Images = new List<System.Drawing.Image>();

        /// <summary>
        /// The single worker thread that runs queued initialization requests;
        /// AddInitializationRequest starts a new one whenever the previous worker has found the
        /// queue empty and exited.
        /// </summary>
        private static System.Threading.Thread m_InitializationThread = null;
        /// <summary>
        /// Also guards the image cache, the pending initialization queue, the worker flag and reads
        /// of the immediate node list, so those stay consistent between the GUI thread and the
        /// worker.
        /// </summary>
        public static readonly object AsyncObject = new object(); //must not use m_SelectableSearchLock or ThreadInvoker Locks, since locks may be invoked while in other locks

        /// <summary>
        /// The ID of the thread the tree was created on.
        /// </summary>
        internal ThreadID ThreadID_GUI = ThreadID.Current;

        /// <summary>
        /// Direction and scope for the next selectable-node search. Keyboard, mouse and wheel
        /// handlers adjust it before the base TreeView raises its select events, and
        /// SetDefaultSearch restores it after a search finishes synchronously.
        /// </summary>
        private SearchOptions m_NextFindSelectableOptions = new SearchOptions();
        /// <summary>
        /// Guards m_NextFindSelectableOptions and m_CurrentSelectableSearch; Monitor locks are
        /// re-entrant, so methods that already hold it can call each other.
        /// </summary>
        private object m_SelectableSearchLock = new object(); //Must not use AsyncObject or ThreadInvoker Lock

        /// <summary>
        /// Validated by the StateInfo setter to the enum range 0 to 2; CheckBoxes and DoCheck read
        /// it to decide whether check toggling applies.
        /// </summary>
        private DriveTreeStateInfo m_StateInfo;
        /// <summary>
        /// Options for the tree itself as an IDriveTreeLocation: regular control font, not
        /// selectable and without check boxes.
        /// </summary>
        private DriveTreeNodeOptions m_Options;
        private DriveTreeNodeCollection m_ImmediateNodes;
        private RADrvAPIForm m_APIForm;
        private ZenmeTro.IDiagramSet m_DiagramSet;
        private DriveTreeNodeOptions m_NodeOptions;
        private DriveTreeNodeOptions m_PortOptions;
        private DriveTreeNodeOptions m_ParameterListOptions;
        private DriveTreeNodeOptions m_VirtualParamListOptions;
        private DriveTreeNodeOptions m_DiagnosticListOptions;
        private DriveTreeNodeOptions m_VirtualDiagnosticListOptions;
        private DriveTreeNodeOptions m_FileOptions;
        private DriveTreeNodeOptions m_GroupOptions;
        private DriveTreeNodeOptions m_VirtualFileOptions;
        private DriveTreeNodeOptions m_VirtualGroupOptions;
        private DriveTreeNodeOptions m_DiagramOptions;
        /// <summary>
        /// Options handed to port 0 parameter lists. While ShowPort0WithRealOrVirtual is false this
        /// is the same instance as the real options; otherwise it is the merged copy made by
        /// CombineRealAndVirtual.
        /// </summary>
        private DriveTreeNodeOptions m_ParameterListOptions_0;
        private DriveTreeNodeOptions m_DiagnosticListOptions_0;
        private DriveTreeNodeOptions m_FileOptions_0;
        private DriveTreeNodeOptions m_GroupOptions_0;
        /// <summary>
        /// When true, port 0 list, file, group and diagnostic items get options merged from the
        /// real and virtual settings instead of only the real ones.
        /// </summary>
        private bool m_ShowPort0WithRealOrVirtual;
        /// <summary>
        /// The one search in progress, either a GetNodeData or a FindSelectableData. A new search
        /// replaces it, and each async retry first checks its type to see whether it has been
        /// superseded or cleared.
        /// </summary>
        private SearchingData m_CurrentSelectableSearch;
        /// <summary>
        /// Invoker of the thread that built the tree, captured in the constructor; worker-side
        /// search steps use it to queue retries and to apply selections on that thread.
        /// </summary>
        private ThreadInvoker m_mainInvoker;


        /// <summary>
        /// SetDefaultSearch runs first so the search options are valid before any designer-created
        /// handle can raise events. The invoker is captured on the constructing thread, which all
        /// later marshalling targets.
        /// </summary>
        public DriveTreeView()
        {
            SetDefaultSearch();
            InitializeComponent();
            m_mainInvoker = ThreadInvoker.Current;

            // The new list is owned by components, so Dispose releases it with the rest of the
            // designer objects.
            ImageList l = new ImageList(components);
            l.TransparentColor = DriveTreeImageList.TransparentColor;

            // The tree's own options: regular font, normal color, shown, not selectable and no
            // check boxes.
            m_Options = new DriveTreeNodeOptions(this.Font, this.ForeColor, DriveTreeNodeOptions.NodeTypeVisible.ShowInTree, false, false);

            lock (AsyncObject)
            {
                // Only the first tree ever constructed builds the cache; later trees find it
                // non-empty and just copy from it.
                if (m_Images.Count == 0)
                {
                    // Magenta is made transparent in both overlay bitmaps so that drawing them
                    // over a base image only adds their marks.
                    Bitmap red_xImage = My.Resources.WizardControlsResource.red_x;
                    red_xImage.MakeTransparent(Color.Magenta);
                    Bitmap not_equalsImage = My.Resources.WizardControlsResource.not_equals;
                    not_equalsImage.MakeTransparent(Color.Magenta);

                    Graphics gfx;
                    Bitmap bmp;
                    // Images are added in the order plain, red X, not-equals, both. Changing this
                    // order shifts every index that node code computes into the list.
                    foreach (System.Drawing.Image im in DriveTreeImageList.Images)
                    {
                        m_Images.Add(im);

                        // Each variant is a new bitmap the size of the base image: the base is
                        // drawn first and the overlays are drawn on top at the origin.
                        bmp = new Bitmap(im.Width, im.Height);
                        using (gfx = Graphics.FromImage(bmp))
                        {
                            gfx.DrawImage(im, 0, 0);
                            gfx.DrawImage(red_xImage, 0, 0);
                        }
                        m_Images.Add(bmp);

                        bmp = new Bitmap(im.Width, im.Height);
                        using (gfx = Graphics.FromImage(bmp))
                        {
                            gfx.DrawImage(im, 0, 0);
                            gfx.DrawImage(not_equalsImage, 0, 0);
                        }
                        m_Images.Add(bmp);

                        bmp = new Bitmap(im.Width, im.Height);
                        using (gfx = Graphics.FromImage(bmp))
                        {
                            gfx.DrawImage(im, 0, 0);
                            gfx.DrawImage(not_equalsImage, 0, 0);
                            gfx.DrawImage(red_xImage, 0, 0);
                        }
                        m_Images.Add(bmp);
                    }
                }
                // The tree's list is filled while the lock is still held, so a second tree
                // constructed at the same time never copies a half-built cache.
                l.Images.AddRange(m_Images.ToArray());
            }

            // The designer list is disposed and replaced by the expanded four-variant list, which
            // base.ImageList and the ShowIcons setter use from here on.
            DriveTreeImageList.Dispose();
            DriveTreeImageList = l;


            // This regular-weight copy of the control font is shared by every list, file, group
            // and diagram options object created below.
            Font grayFont = new Font(this.Font, FontStyle.Regular);

            // The constructor arguments are font, color, visibility, Selectable and UseCheckBoxes,
            // in that order. Node and port items are bold, selectable and checkable, and drive
            // nodes are drawn in RoyalBlue.
            m_NodeOptions = new DriveTreeNodeOptions(new Font(this.Font, FontStyle.Bold), Color.RoyalBlue, DriveTreeNodeOptions.NodeTypeVisible.ShowInTree, true, true);
            m_PortOptions = new DriveTreeNodeOptions(new Font(this.Font, FontStyle.Bold), this.ForeColor, DriveTreeNodeOptions.NodeTypeVisible.ShowInTree, true, true);

            // List, file, group and diagram items start selectable but without check boxes.
            m_ParameterListOptions = new DriveTreeNodeOptions(grayFont, this.ForeColor, DriveTreeNodeOptions.NodeTypeVisible.ShowInTree, true, false);
            // Port 0 options start as the same instance as the real options, which matches
            // CombineRealAndVirtual returning the primary options while the merge flag is false.
            m_ParameterListOptions_0 = m_ParameterListOptions;
            m_VirtualParamListOptions = new DriveTreeNodeOptions(grayFont, this.ForeColor, DriveTreeNodeOptions.NodeTypeVisible.ShowInTree, true, false);

            m_DiagnosticListOptions = new DriveTreeNodeOptions(grayFont, this.ForeColor, DriveTreeNodeOptions.NodeTypeVisible.ShowInTree, true, false);
            m_DiagnosticListOptions_0 = m_DiagnosticListOptions;
            m_VirtualDiagnosticListOptions = new DriveTreeNodeOptions(grayFont, this.ForeColor, DriveTreeNodeOptions.NodeTypeVisible.ShowInTree, true, false);

            m_FileOptions = new DriveTreeNodeOptions(grayFont, this.ForeColor, DriveTreeNodeOptions.NodeTypeVisible.ShowInTree, true, false);
            m_FileOptions_0 = m_FileOptions;
            m_GroupOptions = new DriveTreeNodeOptions(grayFont, this.ForeColor, DriveTreeNodeOptions.NodeTypeVisible.ShowInTree, true, false);
            m_GroupOptions_0 = m_GroupOptions;

            m_VirtualFileOptions = new DriveTreeNodeOptions(grayFont, this.ForeColor, DriveTreeNodeOptions.NodeTypeVisible.ShowInTree, true, false);
            m_VirtualGroupOptions = new DriveTreeNodeOptions(grayFont, this.ForeColor, DriveTreeNodeOptions.NodeTypeVisible.ShowInTree, true, false);

            m_DiagramOptions = new DriveTreeNodeOptions(grayFont, this.ForeColor, DriveTreeNodeOptions.NodeTypeVisible.ShowInTree, true, false);

            // Keeps the selection highlighted when the tree loses focus.
            base.HideSelection = false;

            // Label editing is switched on at the base, but OnBeforeLabelEdit cancels every edit
            // attempt, so users cannot rename nodes.
            base.LabelEdit = true;

            base.ImageList = DriveTreeImageList;
            base.StateImageList = DriveTreeStateImageList;

            // Created last, after all option objects exist, so nodes added to it can already ask
            // GetOptions for their settings.
            m_ImmediateNodes = new DriveTreeNodeCollection(this);
        }

        #region api form

        /// <summary>
        /// The API Form associated with this tree, if there is one.
        /// </summary>
        [Browsable(false)]
        public RADrvAPIForm SDKForm
        {
            get
            {
                // The form is looked up from the control's parent chain on first access and
                // cached. If no form is found, the field stays null and the lookup is repeated on
                // the next access. The wizard page output is discarded.
                if (m_APIForm == null)
                {
                    WizardPage bogus;
                    RADrvAPIForm.GetWizardAPIFormAndPage(this, out m_APIForm, out bogus);
                }
                return m_APIForm;
            }
        }

        #endregion

        #region Extended Properties


        /// <summary>
        /// The diagram set associated with the diagrams for this tree.
        /// </summary>
        [Description("The diagram set associated with the diagrams for this tree.")]
        [DefaultValue(null)]
        public ZenmeTro.IDiagramSet DiagramSet
        {
            get { return m_DiagramSet; }
            set
            {
                // Handlers are removed from the old set before the new one is hooked up, so a
                // replaced set no longer drives the selection; assigning the same set again leaves
                // exactly one subscription.
                if (m_DiagramSet != null)
                {
                    m_DiagramSet.AfterSelect -= m_DiagramSet_AfterSelect;
                    m_DiagramSet.DiagramsAdded -= DiagramSet_DiagramsAdded;
                }
                m_DiagramSet = value;
                if (m_DiagramSet != null)
                {
                    // After this, selecting a diagram in the set selects its tree node, and newly
                    // added diagrams are queued for insertion under their port.
                    m_DiagramSet.AfterSelect += m_DiagramSet_AfterSelect;
                    m_DiagramSet.DiagramsAdded += DiagramSet_DiagramsAdded;
                }
            }
        }

        /// <summary>
        /// whether to show check boxes, conected information, or neither
        /// </summary>
        [Description("whether to show check boxes, conected information, or neither")]
        [DefaultValue(typeof(DriveTreeStateInfo), "None")]
        public DriveTreeStateInfo StateInfo
        {
            get
            {
                return m_StateInfo;
            }
            set
            {
                // Only the enum values 0 to 2 are accepted; anything else throws and leaves the
                // current value unchanged. A valid value refreshes the state icon of every node,
                // walked recursively from the tree root.
                if (value >= (DriveTreeStateInfo)0 && value <= (DriveTreeStateInfo)2)
                {
                    m_StateInfo = value;
                    UpdateStateIcons(this);
                }
                else
                {
                    throw new ArgumentOutOfRangeException();
                }
            }
        }

        /// <summary>
        /// whether to show icons in the tree for the type of node
        /// </summary>
        [Description("whether to show icons in the tree for the type of node")]
        [Browsable(true)]
        [DefaultValue(true)]
        public bool ShowIcons
        {
            get { return m_bShowIcons; }
            set
            {
                // Setting the current value again returns before any image list is swapped or
                // icons are refreshed.
                if (m_bShowIcons == value)
                {
                    return;
                }
                m_bShowIcons = value;
                if (m_bShowIcons)
                {
                    // Restores the expanded four-variant list built in the constructor, not the
                    // designer list.
                    base.ImageList = DriveTreeImageList;
                }
                else
                {
                    base.ImageList = null;
                }
                // State icons are refreshed because the node image list has been attached or
                // detached.
                UpdateStateIcons(this);
            }
        }

        /// <summary>
        /// If Port 0 items are shown if either virtual or real items are shown
        /// </summary>
        [Description("If Port 0 items are shown if either virtual or real items are shown")]
        [DefaultValue(false)]
        public bool ShowPort0WithRealOrVirtual
        {
            get { return m_ShowPort0WithRealOrVirtual; }
            set
            {
                if (m_ShowPort0WithRealOrVirtual == value)
                {
                    return;
                }
                m_ShowPort0WithRealOrVirtual = value;
                // Each self-assignment runs its setter, which recomputes the port 0 combination
                // against the matching virtual options and raises both change events. Re-assigning
                // the virtual properties is not needed because the real setters already recompute
                // the merge.
                ParameterListOptions = ParameterListOptions;
                FileOptions = FileOptions;
                GroupOptions = GroupOptions;
                DiagnosticListOptions = DiagnosticListOptions;
            }
        }
        #endregion

        #region options
        /// <summary>
        /// The events are private and gain subscribers only through GetOptions. Nothing here
        /// removes a handler, so a node stays subscribed for the tree's lifetime.
        /// </summary>
        private event EventHandler<TypeOptionChangeEventArgs> NodeOptionsChanged;
        private event EventHandler<TypeOptionChangeEventArgs> PortOptionsChanged;
        private event EventHandler<TypeOptionChangeEventArgs> DiagramOptionsChanged;
        private event EventHandler<TypeOptionChangeEventArgs> ParameterListOptionsChanged;
        private event EventHandler<TypeOptionChangeEventArgs> ParameterList_0OptionsChanged;
        private event EventHandler<TypeOptionChangeEventArgs> FileOptionsChanged;
        private event EventHandler<TypeOptionChangeEventArgs> File_0OptionsChanged;
        private event EventHandler<TypeOptionChangeEventArgs> GroupOptionsChanged;
        private event EventHandler<TypeOptionChangeEventArgs> Group_0OptionsChanged;
        private event EventHandler<TypeOptionChangeEventArgs> VirtualParameterListOptionsChanged;
        private event EventHandler<TypeOptionChangeEventArgs> VirtualFileOptionsChanged;
        private event EventHandler<TypeOptionChangeEventArgs> VirtualGroupOptionsChanged;
        private event EventHandler<TypeOptionChangeEventArgs> DiagnosticOptionsChanged;
        private event EventHandler<TypeOptionChangeEventArgs> Diagnostic_0OptionsChanged;
        private event EventHandler<TypeOptionChangeEventArgs> VirtualDiagnosticOptionsChanged;

        /// <summary>
        /// When merging is off this returns the primary object itself, not a copy. When merging is
        /// on, it picks the first of ShowInTree, HideWhenNoData_NoImmediateChild,
        /// HideWhenNoVisibleChild and HideAlways_ShowChildren that either side uses, and falls back
        /// to HideAlways_HideChildren. Font and color come from the primary side, and Selectable
        /// and UseCheckBoxes are ORed. For example, primary HideWhenNoVisibleChild with virtual
        /// HideWhenNoData_NoImmediateChild yields HideWhenNoData_NoImmediateChild.
        /// </summary>
        private DriveTreeNodeOptions CombineRealAndVirtual(DriveTreeNodeOptions primary, DriveTreeNodeOptions virt)
        {
            if (!m_ShowPort0WithRealOrVirtual)
            {
                return primary;
            }
            else
            {
                DriveTreeNodeOptions.NodeTypeVisible pVis = primary.VisibleType;
                DriveTreeNodeOptions.NodeTypeVisible vVis = virt.VisibleType;
                DriveTreeNodeOptions.NodeTypeVisible ans;
                if (pVis == DriveTreeNodeOptions.NodeTypeVisible.ShowInTree || vVis == DriveTreeNodeOptions.NodeTypeVisible.ShowInTree)
                {
                    ans = DriveTreeNodeOptions.NodeTypeVisible.ShowInTree;
                }
                else if (pVis == DriveTreeNodeOptions.NodeTypeVisible.HideWhenNoData_NoImmediateChild || vVis == DriveTreeNodeOptions.NodeTypeVisible.HideWhenNoData_NoImmediateChild)  //Choose this before looking at non-default values
                {
                    ans = DriveTreeNodeOptions.NodeTypeVisible.HideWhenNoData_NoImmediateChild;
                }
                else if (pVis == DriveTreeNodeOptions.NodeTypeVisible.HideWhenNoVisibleChild || vVis == DriveTreeNodeOptions.NodeTypeVisible.HideWhenNoVisibleChild)
                {
                    ans = DriveTreeNodeOptions.NodeTypeVisible.HideWhenNoVisibleChild;
                }
                else if (pVis == DriveTreeNodeOptions.NodeTypeVisible.HideAlways_ShowChildren || vVis == DriveTreeNodeOptions.NodeTypeVisible.HideAlways_ShowChildren)
                {
                    ans = DriveTreeNodeOptions.NodeTypeVisible.HideAlways_ShowChildren;
                }
                else
                {
                    ans = DriveTreeNodeOptions.NodeTypeVisible.HideAlways_HideChildren;
                }
                // For example, a non-selectable primary combined with a selectable virtual gives a
                // selectable result, so port 0 items can be picked whenever either kind can.
                return new DriveTreeNodeOptions(primary.Font, primary.ForeColor, ans, primary.Selectable || virt.Selectable, primary.UseCheckBoxes || virt.UseCheckBoxes);
            }
        }

        public DriveTreeNodeOptions NodeOptions
        {
            get
            {
                return m_NodeOptions;
            }
            set
            {
                m_NodeOptions = value;
                // Notifies every handler registered through GetOptions for node-level IDs with the
                // new options object.
                ThreadInvoker.InvokeEvent(NodeOptionsChanged, this, (new TypeOptionChangeEventArgs(m_NodeOptions)));
            }
        }

        public DriveTreeNodeOptions PortOptions
        {
            get
            {
                return m_PortOptions;
            }
            set
            {
                m_PortOptions = value;
                ThreadInvoker.InvokeEvent(PortOptionsChanged, this, (new TypeOptionChangeEventArgs(m_PortOptions)));
            }
        }

        public DriveTreeNodeOptions ParameterListOptions
        {
            get
            {
                return m_ParameterListOptions;
            }
            set
            {
                // Raises the real-list event first, then rebuilds the port 0 merge from the new
                // value and raises the port 0 event, so port 0 subscribers always receive the
                // combined object rather than the raw one.
                m_ParameterListOptions = value;
                ThreadInvoker.InvokeEvent(ParameterListOptionsChanged, this, (new TypeOptionChangeEventArgs(m_ParameterListOptions)));
                m_ParameterListOptions_0 = CombineRealAndVirtual(m_ParameterListOptions, m_VirtualParamListOptions);
                ThreadInvoker.InvokeEvent(ParameterList_0OptionsChanged, this, (new TypeOptionChangeEventArgs(m_ParameterListOptions_0)));
            }
        }

        public DriveTreeNodeOptions VirtualParameterListOptions
        {
            get
            {
                return m_VirtualParamListOptions;
            }
            set
            {
                // Virtual items receive only the virtual event, but the port 0 merge also depends
                // on this value, so it is rebuilt and announced as well.
                m_VirtualParamListOptions = value;
                ThreadInvoker.InvokeEvent(VirtualParameterListOptionsChanged, this, (new TypeOptionChangeEventArgs(m_VirtualParamListOptions)));
                m_ParameterListOptions_0 = CombineRealAndVirtual(m_ParameterListOptions, m_VirtualParamListOptions);
                ThreadInvoker.InvokeEvent(ParameterList_0OptionsChanged, this, (new TypeOptionChangeEventArgs(m_ParameterListOptions_0)));
            }
        }

        public DriveTreeNodeOptions DiagnosticListOptions
        {
            get
            {
                return m_DiagnosticListOptions;
            }
            set
            {
                // Follows the same order as the parameter-list setter: the real event first, then
                // the rebuilt port 0 merge and its own event.
                m_DiagnosticListOptions = value;
                ThreadInvoker.InvokeEvent(DiagnosticOptionsChanged, this, (new TypeOptionChangeEventArgs(m_DiagnosticListOptions)));
                m_DiagnosticListOptions_0 = CombineRealAndVirtual(m_DiagnosticListOptions, m_VirtualDiagnosticListOptions);
                ThreadInvoker.InvokeEvent(Diagnostic_0OptionsChanged, this, (new TypeOptionChangeEventArgs(m_DiagnosticListOptions_0)));
            }
        }

        public DriveTreeNodeOptions VirtualDiagnosticListOptions
        {
            get
            {
                return m_VirtualDiagnosticListOptions;
            }
            set
            {
                m_VirtualDiagnosticListOptions = value;
                ThreadInvoker.InvokeEvent(VirtualDiagnosticOptionsChanged, this, (new TypeOptionChangeEventArgs(m_VirtualDiagnosticListOptions)));
                m_DiagnosticListOptions_0 = CombineRealAndVirtual(m_DiagnosticListOptions, m_VirtualDiagnosticListOptions);
                ThreadInvoker.InvokeEvent(Diagnostic_0OptionsChanged, this, (new TypeOptionChangeEventArgs(m_DiagnosticListOptions_0)));
            }
        }

        public DriveTreeNodeOptions FileOptions
        {
            get
            {
                return m_FileOptions;
            }
            set
            {
                // Replaces the real file options, notifies real-file subscribers, then recomputes
                // and announces the port 0 file options.
                m_FileOptions = value;
                ThreadInvoker.InvokeEvent(FileOptionsChanged, this, (new TypeOptionChangeEventArgs(m_FileOptions)));
                m_FileOptions_0 = CombineRealAndVirtual(m_FileOptions, m_VirtualFileOptions);
                ThreadInvoker.InvokeEvent(File_0OptionsChanged, this, (new TypeOptionChangeEventArgs(m_FileOptions_0)));
            }
        }

        public DriveTreeNodeOptions GroupOptions
        {
            get
            {
                return m_GroupOptions;
            }
            set
            {
                // Replaces the real group options, notifies real-group subscribers, then
                // recomputes and announces the port 0 group options.
                m_GroupOptions = value;
                ThreadInvoker.InvokeEvent(GroupOptionsChanged, this, (new TypeOptionChangeEventArgs(m_GroupOptions)));
                m_GroupOptions_0 = CombineRealAndVirtual(m_GroupOptions, m_VirtualGroupOptions);
                ThreadInvoker.InvokeEvent(Group_0OptionsChanged, this, (new TypeOptionChangeEventArgs(m_GroupOptions_0)));
            }
        }

        public DriveTreeNodeOptions VirtualFileOptions
        {
            get
            {
                return m_VirtualFileOptions;
            }
            set
            {
                m_VirtualFileOptions = value;
                ThreadInvoker.InvokeEvent(VirtualFileOptionsChanged, this, (new TypeOptionChangeEventArgs(m_VirtualFileOptions)));
                m_FileOptions_0 = CombineRealAndVirtual(m_FileOptions, m_VirtualFileOptions);
                ThreadInvoker.InvokeEvent(File_0OptionsChanged, this, (new TypeOptionChangeEventArgs(m_FileOptions_0)));
            }
        }
        public DriveTreeNodeOptions VirtualGroupOptions
        {
            get
            {
                return m_VirtualGroupOptions;
            }
            set
            {
                m_VirtualGroupOptions = value;
                ThreadInvoker.InvokeEvent(VirtualGroupOptionsChanged, this, (new TypeOptionChangeEventArgs(m_VirtualGroupOptions)));
                m_GroupOptions_0 = CombineRealAndVirtual(m_GroupOptions, m_VirtualGroupOptions);
                ThreadInvoker.InvokeEvent(Group_0OptionsChanged, this, (new TypeOptionChangeEventArgs(m_GroupOptions_0)));
            }
        }

        /// <summary>
        /// Makes the designer serialize the diagram options, unlike the other option properties,
        /// which have no serialization attribute.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public DriveTreeNodeOptions DiagramOptions
        {
            get { return m_DiagramOptions; }
            set
            {
                m_DiagramOptions = value;
                ThreadInvoker.InvokeEvent(DiagramOptionsChanged, this, (new TypeOptionChangeEventArgs(m_DiagramOptions)));
            }
        }

        #endregion


        /// <summary>
        /// Gets the options that should be used for the given item.
        /// </summary>
        /// <param name="nodeID">The ID of the node to retrieve the options for</param>
        /// <param name="optionsChangedHandler">the Event Handler to assign to the option item's changed event</param>
        /// <returns>The DriveTreeNodeOptions for the passed ID</returns>
        internal DriveTreeNodeOptions GetOptions(TreeNodeID nodeID, EventHandler<TypeOptionChangeEventArgs> optionsChangedHandler)
        {
            // The checks run in a fixed precedence: diagram, group, file, defined parameter type,
            // port, and finally drive node. For example, an ID with Group 3, Type RealParameter
            // and Port 0 returns the port 0 group options and subscribes to Group_0OptionsChanged.
            // A virtual type wins over port 0. Every call adds the handler again, so calling twice
            // for one node subscribes it twice.
            if (nodeID.Diagram >= 0)
            {
                DiagramOptionsChanged += optionsChangedHandler;
                return m_DiagramOptions;
            }
            else if (nodeID.Group >= 0)
            {
                // Virtual groups and files never use the port 0 merge, even on port 0; only real
                // items are merged.
                if (nodeID.Type == ParameterType.VirtualDiagnostic || nodeID.Type == ParameterType.VirtualParameter)
                {
                    VirtualGroupOptionsChanged += optionsChangedHandler;
                    return m_VirtualGroupOptions;
                }
                else if (nodeID.Port == 0)
                {
                    Group_0OptionsChanged += optionsChangedHandler;
                    return m_GroupOptions_0;
                }
                else
                {
                    GroupOptionsChanged += optionsChangedHandler;
                    return m_GroupOptions;
                }
            }
            else if (nodeID.File >= 0)
            {
                if (nodeID.Type == ParameterType.VirtualDiagnostic || nodeID.Type == ParameterType.VirtualParameter)
                {
                    VirtualFileOptionsChanged += optionsChangedHandler;
                    return m_VirtualFileOptions;
                }
                else if (nodeID.Port == 0)
                {
                    File_0OptionsChanged += optionsChangedHandler;
                    return m_FileOptions_0;
                }
                else
                {
                    FileOptionsChanged += optionsChangedHandler;
                    return m_FileOptions;
                }
            }
            else if (nodeID.Type != ParameterType.Undefined)
            {
                if (nodeID.Type == ParameterType.VirtualParameter)
                {
                    VirtualParameterListOptionsChanged += optionsChangedHandler;
                    return m_VirtualParamListOptions;
                }
                else if (nodeID.Type == ParameterType.VirtualDiagnostic)
                {
                    VirtualDiagnosticOptionsChanged += optionsChangedHandler;
                    return m_VirtualDiagnosticListOptions;
                }
                else if (nodeID.Type == ParameterType.RealParameter)
                {
                    if (nodeID.Port == 0)
                    {
                        ParameterList_0OptionsChanged += optionsChangedHandler;
                        return m_ParameterListOptions_0;
                    }
                    else
                    {
                        ParameterListOptionsChanged += optionsChangedHandler;
                        return m_ParameterListOptions;
                    }
                }
                else
                {
                    // Any defined type other than the two virtual types and RealParameter is
                    // handled as a diagnostic list.
                    if (nodeID.Port == 0)
                    {
                        Diagnostic_0OptionsChanged += optionsChangedHandler;
                        return m_DiagnosticListOptions_0;
                    }
                    else
                    {
                        DiagnosticOptionsChanged += optionsChangedHandler;
                        return m_DiagnosticListOptions;
                    }
                }
            }
            else if (nodeID.Port >= 0)
            {
                // An ID with a port but no type, file, group or diagram is a port node.
                PortOptionsChanged += optionsChangedHandler;
                return m_PortOptions;
            }
            else
            {
                NodeOptionsChanged += optionsChangedHandler;
                return m_NodeOptions;
            }
        }

        /// <summary>
        /// Keeps the tree in step with the diagram set. Selection goes through SelectNode, which
        /// queues an async search if the diagram node is not loaded yet, so the out flag is not
        /// needed here.
        /// </summary>
        private void m_DiagramSet_AfterSelect(object sender, DiagramSetEventArgs e)
        {
            if (e.DiagramDoc == null)
            {
                return;
            }
            bool bogus;
            SelectNode(new TreeNodeID(e.DiagramDoc.DiagramID), out bogus);
        }

        /// <summary>
        /// Called if something happens that would cause a diagram to be shown or hidden when another diagram is selected
        /// </summary>
        /// <remarks>For instance, if diagram A shows diagram B if diagram B is checked, but diagram B is selected.  If 
        /// check is removed from B, the property should be reset.</remarks>
        internal void UpdateSelect()
        {
            // The search type is read under the lock, but the selection is changed outside it, so
            // the setter can take the lock itself.
            FindSelectableData searchingData;
            lock (m_SelectableSearchLock)
            {
                searchingData = m_CurrentSelectableSearch as FindSelectableData;
            }
            if (searchingData == null)
            {
                // With no find-selectable search pending, assigning the current node to itself
                // re-runs the selectable search from it. This moves the selection to another node,
                // or clears it, if the current node has become unselectable.
                SelectedNode = SelectedNode;
                return;
            }
            // While a find-selectable search is pending, the selection is cleared and the recorded
            // search is left in place, so its async completion can still select the result.
            SelectedNode = null;
        }

        #region Nodes
        /// <summary>
        /// The nodes currently added to this tree
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public new DriveTreeNodeCollection Nodes
        {
            get { return m_ImmediateNodes; }
        }

        #region SelectedNode
        /// <summary>
        /// The currently selected node in the tree
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new DriveTreeNode SelectedNode
        {
            // Returns null when the base selection is a plain TreeNode rather than a
            // DriveTreeNode.
            get { return base.SelectedNode as DriveTreeNode; }
            set
            {
                // The search starts at the requested node, includes it and walks down its subtree.
                // Because it is reversible, failure retries by walking up the ancestors. If the
                // search needs more initialization, the selection is cleared now and the async
                // completion selects the node later.
                DriveTreeNode node = null;
                if (value != null)
                {
                    bool furtherInitNeeded;
                    SearchOptions opt = new SearchOptions();
                    opt.IncludeStartInSearch = true;
                    opt.SearchForward = true;
                    opt.SearchSiblings = false;
                    opt.Reversible = true;
                    FindSelectableData searchData;
                    lock (m_SelectableSearchLock)
                    {
                        // The search is created and published under the lock, so any pending async
                        // retry sees that it has been replaced.
                        searchData = new FindSelectableData(value, opt);
                        m_CurrentSelectableSearch = searchData;
                    }
                    TryFindSelectableTreeNode(searchData);
                    furtherInitNeeded = searchData.SearchIncomplete;
                    node = searchData.EndNode;
                    if (furtherInitNeeded)
                    {
                        node = null;
                    }
                }
                base.SelectedNode = node;
                if (node == null)
                {
                    // Clearing the selection raises AfterSelect explicitly with no node, so
                    // OnAfterSelect also clears the diagram set's selected diagram.
                    OnAfterSelect(new TreeViewEventArgs(null));
                }
                return;
            }
        }

        #endregion
        #endregion

        /// <summary>
        /// The invoker of the thread the tree was created on.
        /// </summary>
        internal ThreadInvoker ThreadInvoker
        {
            get
            {
                return m_mainInvoker;
            }
        }

        #region ////API's to/from Async sets

        #region get Device/Diagram Access from Main Thread
        /// <summary>
        /// Builds the form and device-access key used by the per-thread lookup.
        /// </summary>
        internal static ZenmeTro.DeviceAccess GetDeviceAccess(ZenmeTro.DeviceAccess mainThreadDA, RADrvAPIForm form)
        {
            var ID = new APIFormDA_ID(form, mainThreadDA);
            return GetDeviceAccess(ID);
        }
        /// <summary>
        /// Returns null when the main device access is null or disposed. Throws ArgumentException
        /// when SetMainThreadDA was never called for this key. On the main thread it returns the
        /// stored main instance. On other threads it clones the main instance on first use and
        /// caches the clone, and it replaces a cached clone that has since been disposed. A clone
        /// of null returns null and is not cached, so the next call tries again.
        /// </summary>
        internal static ZenmeTro.DeviceAccess GetDeviceAccess(APIFormDA_ID apiID)
        {
            lock (AsyncObject)
            {
                ThreadID ID = ThreadID.Current;

                Dictionary<ThreadID, ZenmeTro.DeviceAccess> wd = null;
                DeviceAccess mainDA = apiID.DeviceAccess;

                if (mainDA == null || mainDA.IsDisposed)
                {
                    return null;
                }
                if (!m_ThreadDeviceAccess.TryGetValue(apiID, out wd))
                {
                    throw new ArgumentException();
                }

                DeviceAccess workerDA;
                if (!wd.TryGetValue(ID, out workerDA))
                {
                    if (mainDA.IsDisposed)
                    {
                        return null;
                    }
                    // The clone is created inside the lock, so two threads asking at once cannot
                    // both add an entry for the same thread ID.
                    workerDA = mainDA.Clone();
                    if (workerDA == null)
                    {
                        return null;
                    }
                    wd.Add(ID, workerDA);
                }
                else if (workerDA.IsDisposed)
                {
                    workerDA = mainDA.Clone();
                    if (workerDA == null)
                    {
                        return null;
                    }
                    wd[ID] = workerDA;
                }
                return workerDA;
            }
        }

        /// <summary>
        /// Returns the diagram set registered for exactly this device access, or null when none is
        /// registered.
        /// </summary>
        internal static ZenmeTro.IDiagramSet GetDiagramSet(ZenmeTro.DeviceAccess mainThreadDA)
        {
            lock (AsyncObject)
            {
                ExactDA_ID ID = new ExactDA_ID(mainThreadDA);
                ZenmeTro.IDiagramSet ans;
                if (m_DiagramDocData.TryGetValue(ID, out ans))
                {
                    return ans;
                }
                return null;
            }
        }

        #endregion

        #region Set Main Thread's Data
        /// <summary>
        /// Sets the information from the main thread, it must be called on the main thread
        /// </summary>
        /// <param name="mainThreadDA">the device accesss</param>
        /// <param name="mainThreadID">the thread we're starting from</param>
        /// <remarks>Must be called after each time connect is pressed, since the DA may have been cloned.</remarks>
        internal static void SetMainThreadDA(ZenmeTro.DeviceAccess mainThreadDA, ThreadID mainThreadID, RADrvAPIForm form)
        {
            // A null device access is rejected before the lock is taken. The inner per-thread
            // dictionary is created the first time a form and device-access pair is seen.
            if (mainThreadDA == null)
            {
                throw new ArgumentNullException("mainThreadDA");
            }

            lock (AsyncObject)
            {
                Dictionary<ThreadID, ZenmeTro.DeviceAccess> wd = null;
                APIFormDA_ID ID = new APIFormDA_ID(form, mainThreadDA);
                if (!m_ThreadDeviceAccess.TryGetValue(ID, out wd))
                {
                    wd = new Dictionary<ThreadID, ZenmeTro.DeviceAccess>();
                    m_ThreadDeviceAccess.Add(ID, wd);
                }
                if (!wd.ContainsKey(mainThreadID))
                {
                    wd.Add(mainThreadID, mainThreadDA);
                }
                else
                {
                    ZenmeTro.DeviceAccess maDA = wd[mainThreadID];
                    // Storing the same live instance again changes nothing; a different or
                    // disposed instance is replaced, for example after a reconnect produces a new
                    // device access.
                    if (maDA != null && !maDA.IsDisposed && Object.ReferenceEquals(maDA, mainThreadDA))
                    {
                        //its already set to the same thing.
                        return;
                    }
                    wd[mainThreadID] = mainThreadDA;
                }
            }
        }

        /// <summary>
        /// Sets the diagram set from the main thread, it must be called on the main thread
        /// </summary>
        /// <remarks>Must be called after each time connect is pressed, since the DA may have been cloned.</remarks>
        internal static void SetMainThreadDiagramSet(ZenmeTro.DeviceAccess mainThreadDA, ZenmeTro.IDiagramSet diagramSet)
        {
            // Wraps the device access in an exact-match key and stores the set under it.
            SetMainThreadDiagramSet(new ExactDA_ID(mainThreadDA), diagramSet);
        }
        internal static void SetMainThreadDiagramSet(ExactDA_ID id, ZenmeTro.IDiagramSet diagramSet)
        {
            lock (AsyncObject)
            {
                // Assigning through the indexer replaces any set registered earlier for the same
                // key instead of throwing.
                m_DiagramDocData[id] = diagramSet;
            }
        }


        /// <summary>
        /// Called while the worker already holds AsyncObject (re-entrant). For each key whose main
        /// device access is gone, all thread entries are dropped without disposing them. Otherwise
        /// every entry not equal to the main device access is disposed and removed, which leaves
        /// the main thread's entry. Keys are collected first because a Dictionary cannot be changed
        /// while it is being enumerated.
        /// </summary>
        private static void RemoveNonMainDAs()
        {
            lock (AsyncObject)
            {
                ZenmeTro.DeviceAccess mainDA;

                List<ThreadID> toRemove = new List<ThreadID>();
                foreach (KeyValuePair<APIFormDA_ID, Dictionary<ThreadID, ZenmeTro.DeviceAccess>> dict in m_ThreadDeviceAccess)
                {
                    mainDA = dict.Key.DeviceAccess;
                    if (mainDA == null || mainDA.IsDisposed)
                    {
                        dict.Value.Clear();
                        continue;
                    }
                    toRemove.Clear();

                    foreach (KeyValuePair<ThreadID, ZenmeTro.DeviceAccess> kvp in dict.Value)
                    {
                        if (!kvp.Value.Equals(mainDA))
                        {
                            toRemove.Add(kvp.Key);
                        }
                    }
                    foreach (ThreadID ID in toRemove)
                    {
                        dict.Value[ID].Dispose();
                        dict.Value.Remove(ID);
                    }
                }
            }
        }
        #endregion

        #region Invokes and Async Init's





        /// <summary>
        /// Pairs a queued callback with the argument it will receive on the worker thread.
        /// </summary>
        private class InitData
        {
            public System.Threading.ParameterizedThreadStart Start;
            public object Data;
            public InitData(System.Threading.ParameterizedThreadStart start, object data)
            {
                this.Start = start;
                this.Data = data;
            }
        }

        /// <summary>
        /// Used as the priority key for the pending queue; search steps enqueue at SearchingInit
        /// and SearchingList, and diagram insertion uses AddChildInit.
        /// </summary>
        internal enum InitPriority
        {
            SearchingInit = 1, //Above this priority, an init thread may search for a dependency, so it must be processed as soon as possible
            AddChildInit = 2, //Below this priority, the init thread is no longer searching for a dependency
            SearchingList = 3,
            DisplayInit = 4,
            RemainingInit = 5
        }

        internal delegate void AddInitRequest_del(System.Threading.ParameterizedThreadStart initRequest, object data, InitPriority priority);



        /// <summary>
        /// Stays true from the moment a worker is created until that worker finds the queue empty;
        /// it is read and written under AsyncObject in both places.
        /// </summary>
        private static volatile bool m_bInitializationThreadReady = false;
        private static PriorityQueue<InitPriority, InitData> m_PendingInitializations = new PriorityQueue<InitPriority, InitData>();
        /// <summary>
        /// Set by the running worker to its own thread ID and cleared when the worker exits.
        /// </summary>
        internal static ThreadID ThreadID_Worker = null;

        /// <summary>
        /// Adds a request to start initializing.
        /// </summary>
        internal static void AddInitializationRequest(System.Threading.ParameterizedThreadStart initRequest, object data, InitPriority priority)
        {
            // Enqueueing and starting the thread happen under the same lock as the worker's empty
            // check. Either the worker sees the new item, or it has already cleared the flag and a
            // fresh worker is started here. No request is left behind by a worker that is shutting
            // down.
            lock (AsyncObject)
            {
                m_PendingInitializations.Enqueue(priority, new InitData(initRequest, data));
                if (!m_bInitializationThreadReady)
                {
                    //initialize our async thread
                    m_InitializationThread = new System.Threading.Thread(InitializationWorker);
                    // Runs in a single-threaded apartment. It is a background thread, so it does
                    // not keep the process alive at exit.
                    m_InitializationThread.SetApartmentState(System.Threading.ApartmentState.STA);
                    m_InitializationThread.IsBackground = true;
                    m_InitializationThread.Name = "DriveTreeView_Worker";
                    m_bInitializationThreadReady = true;
                    m_InitializationThread.Start();
                }
            }
        }

        /// <summary>
        /// The initialization Thread
        /// </summary>
        private static void InitializationWorker()
        {
            // Each pass dequeues one item under the lock and runs it outside the lock, so
            // callbacks can take other locks and enqueue more work. A failing item is swallowed so
            // the rest of the queue still runs. When the queue is empty, the worker clears the
            // flag, disposes the per-thread clones and clears its ID before exiting, all under the
            // lock.
            ThreadID_Worker = ThreadID.Current;
            bool bFinished = false;
            InitData startItem = null;
            try
            {
                do
                {
                    startItem = null;
                    lock (AsyncObject)
                    {
                        if (m_PendingInitializations.Count == 0)
                        {
                            m_bInitializationThreadReady = false;
                            bFinished = true;
                            RemoveNonMainDAs();
                            ThreadID_Worker = null;
                        }
                        else
                        {
                            startItem = m_PendingInitializations.Dequeue();
                        }
                    }
                    if (startItem != null)
                    {
                        try
                        {
                            // Callbacks such as AsyncGetSelectableTreeNode and
                            // AsyncFindSelectableTreeNode receive a null argument and read their
                            // state from the tree instead.
                            startItem.Start(startItem.Data);
                        }
                        catch
                        {
                            //ignore error
                        }
                    }
                    // Yields the rest of the time slice between items.
                    System.Threading.Thread.Sleep(0);
                }
                while (!bFinished);
                //only finishes if there are no pending items.

                //returning allows cleanup
            }
            catch
            {
                //nothing we can do for errors, so destroy this thread

            }
            finally
            {
                // Runs on every exit path. If the loop died unexpectedly, it disposes this
                // thread's clones and resets the flag.
                if (!bFinished)
                {
                    // Reached only when the loop ended without the normal empty-queue exit, so the
                    // flag and clone cleanup that the loop would have done are done here instead.
                    lock (AsyncObject)
                    {
                        m_bInitializationThreadReady = false; //in case we managed to die some other way
                        RemoveNonMainDAs();
                        ThreadID_Worker = null;
                    }
                }
            }
        }

        #endregion

        #region clean up dead references
        /// <summary>
        /// For each added diagram root, finds the port document under this tree's root document and
        /// queues the diagram items to be added under it at AddChildInit priority. If a port
        /// document is not found, the whole handler returns, so the remaining roots in that change
        /// are not queued. The cast throws if the found document is not a port document.
        /// </summary>
        private void DiagramSet_DiagramsAdded(object sender, DiagramSetCollectionChange e)
        {
            lock (AsyncObject)
            {
                foreach (ZenmeTro.DiagramRootID id in e.RootIDs)
                {
                    DTN_PortDoc pDoc = (DTN_PortDoc)FindDocument(new TreeNodeID(id.DeviceAccess, id.Port), ((IDriveTreeLocation)this).Document);
                    if (pDoc == null)
                    {
                        return;
                    }
                    AddInitializationRequest(DTN_DiagramDoc.AddItemsToParent, new DTN_DiagramDoc.DTN_DiagramDoc_InitData(pDoc, id.Port, new DiagramID(id.DeviceAccess, id.Port, -1)), DriveTreeView.InitPriority.AddChildInit);
                }
            }
        }


        #endregion


        /// <summary>
        /// Returns parent when its ID matches. Otherwise it looks the ID up only in parent's
        /// Children and recurses into the child found, which returns itself when its own ID
        /// matches. Returns null when the ID is not in that dictionary.
        /// </summary>
        internal static IDTN_Document FindDocument(TreeNodeID id, IDTN_Document parent)
        {
            if (parent.TreeNodeID.Equals(id))
            {
                return parent;
            }
            else
            {
                DTN_BaseDoc ans = null;
                if (parent.Children.TryGetValue(id, out ans))
                {
                    return FindDocument(id, ans);
                }
                else
                {
                    return null;
                }
            }
        }

        #endregion

        #region checkable

        /// <summary>
        /// The tree root can never be checked; assignments are ignored.
        /// </summary>
        bool IDriveTreeLocation.Checked
        {
            get
            {
                return false;
            }
            set
            {
            }
        }

        /// <summary>
        /// Always returns true.
        /// </summary>
        bool IDriveTreeLocation.CheckEnabled
        {
            get
            {
                return true;
            }
            set
            {
            }
        }
        #endregion

        #region "Immediate Children"
        /// <summary>
        /// Read-only wrapper over m_ImmediateNodes, created on first access and reused after that;
        /// TryGetNode_Sub1 looks up child IDs through it.
        /// </summary>
        ReadOnlyIDictionary<TreeNodeID, DriveTreeNode> m_SortedNodes;
        ReadOnlyIDictionary<TreeNodeID, DriveTreeNode> IDriveTreeLocation.SortedImmediateNodes
        {
            get
            {
                if (m_SortedNodes == null)
                {
                    m_SortedNodes = new ReadOnlyIDictionary<TreeNodeID, DriveTreeNode>(m_ImmediateNodes);
                }
                return m_SortedNodes;
            }
        }

        /// <summary>
        /// Exposes the underlying WinForms node collection, which the public Nodes property hides.
        /// </summary>
        System.Collections.IList IDriveTreeLocation.ToBaseNodes
        {
            get
            {
                return base.Nodes;
            }
        }

        #endregion

        #region initialization

        DriveTreeView IDriveTreeLocation.ImmediateTreeView
        {
            get
            {
                return this;
            }
        }

        /// <summary>
        /// The root is always initialized, so initialization requests from searches have no effect
        /// here.
        /// </summary>
        void IDriveTreeLocation.Initialize()
        {
            //nothing to do
        }
        void IDriveTreeLocation.Initialize(InitPriority priority)
        {
            //nothing to do
        }
        /// <summary>
        /// Reporting true lets search loops pass through the root without requesting
        /// initialization.
        /// </summary>
        bool IDriveTreeLocation.IsInitialized
        {
            get
            {
                return true;
            }
        }
        #endregion

        #region document methods
        IDTN_Document IDriveTreeLocation.Document
        {
            get
            {
                // The root document is keyed by form, so without a form there is nothing to look
                // it up by and a plain Exception is thrown.
                if (SDKForm == null)
                {
                    throw new Exception(); //DriveTreeView cannot access without its form
                }
                else
                {
                    // Locks the dictionary object itself. The first access for a form creates its
                    // root document, and every tree on that form shares it afterwards.
                    lock (m_BaseDocuments)
                    {
                        APIFormID af = new APIFormID(SDKForm);
                        DriveTreeViewDoc ans;
                        if (m_BaseDocuments.TryGetValue(af, out ans))
                        {
                            return ans;
                        }
                        else
                        {
                            ans = new DriveTreeViewDoc(SDKForm);
                            m_BaseDocuments.Add(af, ans);
                            return ans;
                        }
                    }
                }
            }
        }
        #endregion

        #region other parent methods

        /// <summary>
        /// The tree is the top of the hierarchy, so it has no parent.
        /// </summary>
        IDriveTreeLocation IDriveTreeLocation.ToBaseParent
        {
            get
            {
                return null;
            }
        }
        #endregion

        #region ImmediateChild support

        System.Collections.Generic.IList<DriveTreeNode> IDriveTreeLocation.ImmediateNodes
        {
            get
            {
                // Returns the same DriveTreeNodeCollection as the public Nodes property.
                return this.Nodes;
            }
        }

        IDriveTreeLocation IDriveTreeLocation.ImmediateParent
        {
            get
            {
                return null;
            }
        }

        #region Always True Methods
        /// <summary>
        /// The root counts as visible, expanded and shown, so visibility checks that climb the
        /// ancestors stop here without hiding anything.
        /// </summary>
        bool IDriveTreeLocation.Visible
        {
            get
            {
                return true;
            }
        }

        /// <remarks>always true because we're the tree</remarks>
        bool IDriveTreeLocation.VisibleViaMask
        {
            get
            {
                return true;
            }
        }

        /// <remarks>This doesn't ever new any new items</remarks>
        bool IDriveTreeLocation.AllImmediateChildrenAdded
        {
            get
            {
                return true;
            }
        }
        #endregion

        //'visible parent child searching
        System.Windows.Forms.TreeView IDriveTreeLocation.ToBaseTreeView
        {
            get
            {
                return this;
            }
        }


        bool IDriveTreeLocation.IsExpanded
        {
            get
            {
                return true;
            }
        }
        /// <remarks>Always shown in tree since we're the tree</remarks>
        ShownStates IDriveTreeLocation.CurrentShownState
        {
            get
            {
                return ShownStates.ShownInTree;
            }
        }

        /// <summary>
        /// Searches read Options.Selectable; the tree's own options are never selectable, so
        /// searches never stop on the root.
        /// </summary>
        DriveTreeNodeOptions IDriveTreeLocation.Options
        {
            get
            {
                return m_Options;
            }
        }

        /// <remarks>
        /// The Main Search Thread, only the Initialize thread, or the not added to node thread should come from here, plus possibly API responses.  Subtree event invokes are imediate.
        /// This protects changes to the ImmediateNodes, which also protects NextNode, PrevNode, ImmediateFirstNode, ImmediateLastNode, ImmediateTreeView, since they all 
        /// rely on ImmediateNodes for info
        /// </remarks>
        IDriveTreeLocation IDriveTreeLocation.ImmediateFirstNode(out bool UninitializedNodeFound)
        {
            // The first child is read under AsyncObject so the list cannot change mid-read; an
            // empty tree returns null with the flag false. An uninitialized child has
            // initialization started and null returned with the flag true, which makes a search
            // stop and report incomplete instead of walking into unloaded data.
            UninitializedNodeFound = false;
            IDriveTreeLocation ans;
            lock (AsyncObject)
            {
                if (m_ImmediateNodes.Count == 0)
                {
                    return null;
                }
                ans = m_ImmediateNodes[0];
            }
            if (!ans.IsInitialized)
            {
                ans.Initialize();
                UninitializedNodeFound = true;
                return null;
            }
            else
            {
                return ans;
            }
        }

        /// <remarks>
        /// The Main Search Thread, only the Initialize thread, or the not added to node thread should come from here, plus possibly API responses.  Subtree event invokes are imediate.
        /// This protects changes to the ImmediateNodes, which also protects NextNode, PrevNode, ImmediateFirstNode, ImmediateLastNode, ImmediateTreeView, since they all 
        /// rely on ImmediateNodes for info
        /// </remarks>
        IDriveTreeLocation IDriveTreeLocation.ImmediateLastNode(out bool UninitializedNodeFound)
        {
            // Works like ImmediateFirstNode but takes the last child; for example, with three
            // children it reads index 2.
            UninitializedNodeFound = false;
            IDriveTreeLocation ans;
            lock (AsyncObject)
            {
                if (m_ImmediateNodes.Count == 0)
                {
                    return null;
                }
                ans = m_ImmediateNodes[m_ImmediateNodes.Count - 1];
            }
            if (!ans.IsInitialized)
            {
                ans.Initialize();
                UninitializedNodeFound = true;
                return null;
            }
            else
            {
                return ans;
            }
        }

        /// <summary>
        /// Always null because we have no immediate parent
        /// </summary>
        IDriveTreeLocation IDriveTreeLocation.ImmediateNextNode(out bool UninitializedNodeFound)
        {
            // The root has no siblings, so sibling moves from it return null without asking for
            // initialization.
            UninitializedNodeFound = false;
            return null;
        }

        /// <summary>
        /// The same as first node
        /// </summary>
        IDriveTreeLocation IDriveTreeLocation.ImmediateNextVisibleNode(out bool UninitializedNodeFound)
        {
            // A forward sibling walk that starts at the root steps into its first child, which
            // makes keyboard navigation from an empty selection enter the tree.
            return (this as IDriveTreeLocation).ImmediateFirstNode(out UninitializedNodeFound);
        }
        /// <summary>
        /// always null because we have no immediate parent
        /// </summary>
        IDriveTreeLocation IDriveTreeLocation.ImmediatePrevNode(out bool UninitializedNodeFound)
        {
            UninitializedNodeFound = false;
            return null;
        }

        /// <summary>
        /// always null because we have no immediate parent
        /// </summary>
        IDriveTreeLocation IDriveTreeLocation.ImmediatePrevVisibleNode(out bool UninitializedNodeFound)
        {
            UninitializedNodeFound = false;
            return null;
        }
        #endregion

        /// <summary>
        /// Internal access to the underlying WinForms node collection, separate from the explicit
        /// interface member.
        /// </summary>
        internal TreeNodeCollection ToBaseNodes
        {
            get
            {
                return base.Nodes;
            }
        }

        #region finding nodes
        /// <summary>
        /// Default: forward sibling walk that includes the start node and does not reverse. It is
        /// restored after each synchronously finished search, so a direction set by an input
        /// handler applies to one search only.
        /// </summary>
        private void SetDefaultSearch()
        {
            lock (m_SelectableSearchLock)
            {
                m_NextFindSelectableOptions.IncludeStartInSearch = true;
                m_NextFindSelectableOptions.Reversible = false;
                m_NextFindSelectableOptions.SearchForward = true;
                m_NextFindSelectableOptions.SearchSiblings = true;
            }
        }
        /// <summary>
        /// Runs on the worker thread. It returns at once when the recorded search has been replaced
        /// or cleared. An incomplete result counts a retry and queues another pass; on the 26th
        /// incomplete async pass (count above 25) the search is dropped. A found node is selected
        /// on the GUI thread through the SelectedNode setter, which also moves the selection to a
        /// selectable node.
        /// </summary>
        private void AsyncGetSelectableTreeNode(object o)
        {
            lock (m_SelectableSearchLock)
            {
                if (!((m_CurrentSelectableSearch as GetNodeData) != null))
                {
                    return; //another update came while we were loading or it was successfully loaded and set.
                }
                GetNodeData searchData = m_CurrentSelectableSearch as GetNodeData;
                TryGetNode_Sub1(searchData);
                if (searchData.SearchIncomplete)
                {
                    searchData.NumberOfRetries += 1;
                    if (searchData.NumberOfRetries > 25)
                    {
                        m_CurrentSelectableSearch = null;
                        return;
                    }
                    // The retry is queued through the GUI thread's invoker, which then calls
                    // AddInitializationRequest; the callback's data argument is null because the
                    // state lives in m_CurrentSelectableSearch.
                    m_mainInvoker.BeginThreadInvoke(new AddInitRequest_del(AddInitializationRequest), new object[] { new System.Threading.ParameterizedThreadStart(AsyncGetSelectableTreeNode), null, InitPriority.SearchingList });
                }
                else
                {
                    m_mainInvoker.BeginThreadInvoke((Action<DriveTreeNode>)delegate(DriveTreeNode toSelect)
                    {
                        SelectedNode = toSelect;
                    }, new object[] { searchData.EndNode });
                    // The search is cleared once the selection has been queued, so later retries
                    // that are already queued find nothing and return.
                    m_CurrentSelectableSearch = null;
                }
            }
        }
        /// <summary>
        /// Selects the node, initializing it asynchronously if it is not already initialized.
        /// </summary>
        /// <param name="nodeID">the node to select</param>
        /// <param name="furtherInitNeeded">set to true if initalization is required</param>
        /// <remarks>Only start this method on the main thread</remarks>
        public void SelectNode(TreeNodeID nodeID, out bool furtherInitNeeded)
        {
            // Tries once synchronously. A node that is found is selected through the searching
            // setter, which replaces the recorded search with a find-selectable one. If nodes
            // still need loading, the search is recorded, an async retry is queued and
            // furtherInitNeeded is set to true.
            furtherInitNeeded = false;
            GetNodeData searchData = new GetNodeData(null, nodeID);
            lock (m_SelectableSearchLock)
            {
                TryGetNode_Sub1(searchData);
                if (searchData.SearchIncomplete)
                {
                    // Locking the same object again is allowed because Monitor locks are
                    // re-entrant; the recorded search and the queued retry are set together.
                    lock (m_SelectableSearchLock)
                    {
                        m_CurrentSelectableSearch = searchData;
                        m_mainInvoker.BeginThreadInvoke(new AddInitRequest_del(AddInitializationRequest), new object[] { new System.Threading.ParameterizedThreadStart(AsyncGetSelectableTreeNode), null, InitPriority.SearchingList });
                    }
                    furtherInitNeeded = true;
                    return;
                }
                else
                {
                    m_CurrentSelectableSearch = null;
                    SelectedNode = searchData.EndNode;
                }
            }
        }
        /// <summary>
        /// Gets the node with the desired ID if it already exists
        /// </summary>
        /// <param name="nodeID">the ID is search for</param>
        /// <param name="furtherInitNeeded">set to true if it can't find the node and the node has a child which isn't initialized</param>
        /// <returns>the node with the ID, if it exists.</returns>
        public DriveTreeNode TryGetNode(TreeNodeID nodeID, out bool furtherInitNeeded)
        {
            // A single attempt with no async retry. An incomplete result has already asked the
            // blocking node to initialize, so calling again later may succeed.
            furtherInitNeeded = false;
            GetNodeData searchData = new GetNodeData(null, nodeID);
            TryGetNode_Sub1(searchData);
            furtherInitNeeded = searchData.SearchIncomplete;
            DriveTreeNode ans;
            if (!furtherInitNeeded)
            {
                ans = searchData.EndNode;
                return ans;
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// Looks to see if the node with the specified ID exists
        /// </summary>
        /// <param name="data">the search data, holding the ID to look for and receiving the result</param>
        private void TryGetNode_Sub1(GetNodeData data)
        {
            //search only accepts defined numbers for the current doc
            IDriveTreeLocation current = this;
            // Starts from the tree root and clears any earlier result. The loop moves down one
            // level per pass by looking up the full target ID in each level's sorted children. It
            // relies on that lookup returning the child on the path toward the target, and it ends
            // when a node's own ID equals the target.
            data.ResetResult();

            while (current != null && current.IsInitialized && !current.Document.TreeNodeID.Equals(data.SearchForID))
            {
                //this is for the cross references diagram search
                if (data.SearchForID.Diagram >= 0 && current.Document.TreeNodeID.Port >= 0)
                {
                    FindDiagram(data, current as DriveTreeNode); //expensive but Usually this isn't a valid choice
                    current = data.EndNode;
                    continue;
                }
                DriveTreeNode nextItem;
                lock (AsyncObject)
                {
                    if (!current.SortedImmediateNodes.TryGetValue(data.SearchForID, out nextItem))
                    {
                        // A missing key under a fully populated parent means the ID does not
                        // exist. Otherwise the parent is asked to load its children at
                        // SearchingInit priority and the search reports incomplete.
                        if (current.AllImmediateChildrenAdded)
                        {
                            data.SetFailed();
                        }
                        else
                        {
                            current.Initialize(DriveTreeView.InitPriority.SearchingInit);
                            data.SetIncomplete();
                        }
                        return;
                    }
                }
                current = nextItem;
            }
            // ResetResult cleared the flags at the start, so an incomplete state here can only
            // come from FindDiagram.
            if (data.SearchIncomplete)
            {
                if (current != null)
                {
                    current.Initialize(DriveTreeView.InitPriority.SearchingInit);
                }
                data.SetIncomplete();
                return;
            }
            if (current == null)
            {
                data.SetFailed();
            }
            else
            {
                // The target exists but is not initialized yet; it is treated as incomplete so it
                // is selected only after it has loaded.
                if (current.IsInitialized)
                {
                    data.SetFoundEnd(current as DriveTreeNode);
                }
                else
                {
                    current.Initialize(DriveTreeView.InitPriority.SearchingInit);
                    data.SetIncomplete();
                }
            }
        }

        /// <summary>
        /// Tries to find the node with a diagram search.  This searches downwards the tree for the first matching diagram ID
        /// </summary>
        private void FindDiagram(GetNodeData data, DriveTreeNode startSearch)
        {

            // Depth-first search below startSearch that stops at the first node whose diagram
            // index matches. A node that is uninitialized, or whose children are not all added, is
            // asked to initialize, and the whole search reports incomplete.
            if (!startSearch.IsInitialized)
            {
                startSearch.Initialize(DriveTreeView.InitPriority.SearchingInit);
                data.SetIncomplete();
                return;
            }
            if (startSearch.Document.TreeNodeID.Diagram == data.SearchForID.Diagram)
            {
                data.SetFoundEnd(startSearch);
                return;
            }
            if (!startSearch.AllImmediateChildrenAdded)
            {
                startSearch.Initialize(DriveTreeView.InitPriority.SearchingInit);
                data.SetIncomplete();
                return;
            }
            //from here we know that the node is initalized

            bool incomplete = false;
            // Starts true so that a node with no diagram children reports failed. Any incomplete
            // child clears it, because an incomplete result has SearchFailed false, so failed and
            // incomplete are never both set.
            bool failed = true;


            foreach (DriveTreeNode node in startSearch.Nodes)
            {
                //no need to search for port 0 diagrams, they don't exist
                if (node.Document.TreeNodeID.Diagram >= 0)
                {
                    FindDiagram(data, node);
                    if (data.SearchSucceeded)
                    {
                        return;
                    }
                    // For example, children A (failed) and B (incomplete) give incomplete true and
                    // failed false, so the caller retries later instead of giving up.
                    incomplete |= data.SearchIncomplete;
                    failed &= data.SearchFailed;
                }
            }
            if (incomplete)
            {
                data.SetIncomplete();
            }
            if (failed)
            {
                data.SetFailed();
            }
        }

        /// <summary>
        /// Preorder refresh: the node's own icon first, then every immediate child recursively; the
        /// tree's own UpdateStateIcon does nothing.
        /// </summary>
        internal void UpdateStateIcons(IDriveTreeLocation node)
        {
            node.UpdateStateIcon();
            foreach (DriveTreeNode child in node.ImmediateNodes)
            {
                UpdateStateIcons(child);
            }
        }

        /// <summary>
        /// Searches for the specified loaded tree node in the tree
        /// </summary>
        /// <param name="startNode">the node to start at</param>
        /// <param name="selectableNode">the selectable node found, if any</param>
        /// <param name="furtherInitNeeded">set to true if initalization is required</param>
        private void TryFindSelectableTreeNode(DriveTreeNode startNode, out DriveTreeNode selectableNode, out bool furtherInitNeeded)
        {
            // SearchOptions is a struct, so the search gets a copy of the current options. Input
            // handlers that change m_NextFindSelectableOptions later do not affect a search
            // already running.
            furtherInitNeeded = false;
            FindSelectableData searchData;
            lock (m_SelectableSearchLock)
            {
                searchData = new FindSelectableData(startNode, m_NextFindSelectableOptions);
            }
            TryFindSelectableTreeNode(searchData);
            furtherInitNeeded = searchData.SearchIncomplete;
            selectableNode = searchData.EndNode;
        }
        /// <summary>
        /// Publishes the search as current and runs it. An incomplete result queues an async
        /// continuation on the worker. Any other outcome clears the record and restores the default
        /// options.
        /// </summary>
        private void TryFindSelectableTreeNode(FindSelectableData data)
        {
            lock (m_SelectableSearchLock)
            {
                m_CurrentSelectableSearch = data;
                FindSelDTN_sub1();
                if (data.SearchIncomplete)
                {
                    m_mainInvoker.BeginThreadInvoke(new AddInitRequest_del(AddInitializationRequest), new object[] { new System.Threading.ParameterizedThreadStart(AsyncFindSelectableTreeNode), null, InitPriority.SearchingList });
                }
                else
                {
                    m_CurrentSelectableSearch = null;
                    SetDefaultSearch();
                }
            }
        }
        /// <summary>
        /// Worker-side continuation. It returns when the recorded search has been replaced by one
        /// of another type or cleared. A success is applied through base.SelectedNode on the GUI
        /// thread, not through the searching setter. An incomplete result queues another pass, and
        /// a failed search runs neither branch.
        /// </summary>
        private void AsyncFindSelectableTreeNode(object o)
        {
            lock (m_SelectableSearchLock)
            {
                if (!((m_CurrentSelectableSearch as FindSelectableData) != null))
                {
                    return; //another update came while we were loading
                }
                FindSelDTN_sub1();
                if (m_CurrentSelectableSearch.SearchSucceeded)
                {
                    m_mainInvoker.BeginThreadInvoke((Action<DriveTreeNode>)delegate(DriveTreeNode dtn)
                    {
                        base.SelectedNode = dtn;
                    }, new object[] { m_CurrentSelectableSearch.EndNode });
                    m_CurrentSelectableSearch = null;
                }
                else if (m_CurrentSelectableSearch.SearchIncomplete)
                {
                    m_mainInvoker.BeginThreadInvoke(new AddInitRequest_del(AddInitializationRequest), new object[] { new System.Threading.ParameterizedThreadStart(AsyncFindSelectableTreeNode), null, InitPriority.SearchingList });
                }
            }
        }

        /// <summary>
        /// Works on the recorded search, which callers must have set to a FindSelectableData. On a
        /// disposed tree the result stays reset, with no success, failure or incomplete flag. An
        /// incomplete search counts a retry and fails once the count goes above 25. A failed
        /// reversible search is run once more in the opposite direction through its children or
        /// parents, non-reversible and including the start node.
        /// </summary>
        private void FindSelDTN_sub1()
        {
            FindSelectableData data;
            SearchOptions opt;

            lock (m_SelectableSearchLock)
            {
                data = m_CurrentSelectableSearch as FindSelectableData;
                data.ResetResult();
                if (IsDisposed)
                {
                    return;
                }

                // Any exception thrown while walking the tree marks the search failed instead of
                // propagating to the GUI or worker thread.
                try
                {
                    FindSelDTN_sub2(data); //this is more code, but it is more thread safe this way.
                    if (data.SearchIncomplete)
                    {
                        data.NumberOfRetries += 1;
                        if (data.NumberOfRetries > 25)
                        {
                            data.SetFailed();
                            return;
                        }
                        return;
                    }
                    else if (data.SearchFailed)
                    {
                        if (!data.SearchOptions.Reversible)
                        {
                            data.SetFailed();
                            return;
                        }
                        // For example, a forward subtree search from a leaf with no selectable
                        // descendants fails. It is then retried backward, which climbs
                        // ImmediateParent until it reaches a selectable, shown ancestor. The
                        // options are replaced as a whole because changing a field on the struct
                        // returned by the property would only change a copy.
                        opt = new SearchOptions();
                        opt.SearchForward = !(data.SearchOptions.SearchForward);
                        opt.Reversible = false;
                        opt.IncludeStartInSearch = true;
                        opt.SearchSiblings = false;
                        data.SearchOptions = opt;
                        FindSelDTN_sub1();
                    }
                }
                catch
                {
                    m_CurrentSelectableSearch.SetFailed();
                }
            }
        }
        private void FindSelDTN_sub2(FindSelectableData data)
        {
            // Walks from the start node and tests each node visited. A node qualifies when its
            // options are selectable and it is currently shown in the tree. The start node is
            // tested only when IncludeStartInSearch is set, while every later node is always
            // tested. The walk stops early when a neighbour accessor reports an uninitialized
            // node.
            IDriveTreeLocation current = data.StartNode;
            bool bUnInitialized = false;
            bool bTryOtherChoice = true; //the very first instance automatically fails.
            SearchOptions opt = data.SearchOptions;
            if (current == null)
            {
                data.SetFailed();
                return;
            }

            // Used only for forward subtree walks. It holds the path of visited nodes, so a walk
            // that reaches a leaf can pop back and continue with the next sibling of an ancestor.
            System.Collections.Generic.Stack<IDriveTreeLocation> CurrentStuck = new System.Collections.Generic.Stack<IDriveTreeLocation>();
            do
            {
                if ((opt.IncludeStartInSearch || !bTryOtherChoice) && current != null)
                {
                    if (current.Options.Selectable && current.CurrentShownState == ShownStates.ShownInTree)
                    {
                        break;
                    }
                }
                bTryOtherChoice = false;

                //After first instance, go to the next choice
                if (opt.SearchForward)
                {
                    if (opt.SearchSiblings)
                    {
                        current = current.ImmediateNextVisibleNode(out bUnInitialized);
                    }
                    else
                    {
                        // After a leaf, the walk pops the last visited node and moves to its next
                        // sibling. For example, with start S, children C1 (leaf) and C2: C1 is
                        // pushed, C1 has no first child, C1 is popped and C2 is reached, giving a
                        // preorder over S's subtree that never leaves it.
                        if (current == null)
                        {
                            current = CurrentStuck.Pop();
                            current = current.ImmediateNextNode(out bUnInitialized);
                        }
                        else
                        {
                            current = current.ImmediateFirstNode(out bUnInitialized);
                        }
                        if (current != null)
                        {
                            CurrentStuck.Push(current);
                        }
                    }
                }
                else
                {
                    if (opt.SearchSiblings)
                    {
                        current = current.ImmediatePrevVisibleNode(out bUnInitialized);
                    }
                    else
                    {
                        // A backward walk without siblings climbs ancestors one at a time;
                        // ImmediateParent never reports uninitialized nodes, so the flag is
                        // cleared.
                        bUnInitialized = false;
                        current = current.ImmediateParent;
                    }
                }
                // The walk ends when it runs off the end or reaches the tree root with no pending
                // path. Reaching the root stores a null found node, which SearchSucceeded reports
                // as no success.
                if ((current == null || current is DriveTreeView) && CurrentStuck.Count == 0)
                {
                    break;
                }
            }
                //continue until we find it or reach an uninitialized node.
            while (!bUnInitialized);
            // An uninitialized neighbour has already been asked to load, so the result is
            // incomplete and the caller retries later.
            if (bUnInitialized)
            {
                data.SetIncomplete();
                return;
            }
            else if (current == null)
            {
                data.SetFailed();
            }
            else
            {
                data.SetFoundEnd(current as DriveTreeNode);
            }
        }
        #endregion
        #region Overrides

        #region Save/Restore Selected Node
        /// <summary>
        /// The Selected Node which may be restored later
        /// </summary>
        DriveTreeNode m_SavedSelectedNode = null;
        /// <summary>
        /// Only a non-null selection is saved, so saving while nothing is selected keeps the
        /// earlier saved node.
        /// </summary>
        internal void SaveSelectedNode()
        {
            if (this.SelectedNode != null)
            {
                m_SavedSelectedNode = this.SelectedNode;
            }
        }
        /// <summary>
        /// Restores the previously saved selected node, if any.
        /// </summary>
        internal void RestoreSelectedNode()
        {
            // Restores through the searching setter, so the saved node is replaced by a selectable
            // one if it is no longer selectable. The saved node is then cleared so it is restored
            // only once.
            if (m_SavedSelectedNode == null)
            {
                return;
            }
            this.SelectedNode = m_SavedSelectedNode;
            m_SavedSelectedNode = null;
        }
        #endregion

        /// <summary>
        /// Make the reference to the current node null and select a new one if the tree view collapses forcing children to no longer be selectable
        /// or if the node collapsed wasn't selectable.
        /// </summary>
        protected override void OnBeforeCollapse(System.Windows.Forms.TreeViewCancelEventArgs e)
        {
            // When the collapsing node is not selectable, the walk climbs from the selection's
            // parents. If the collapsing node is the selection or one of its ancestors, the
            // selection is cleared before the children are hidden.
            DriveTreeNode n = e.Node as DriveTreeNode;
            if (!n.Selectable)
            {
                TreeNode tn = this.SelectedNode;
                while (tn != null && tn != e.Node)
                {
                    tn = tn.Parent;
                }
                if (tn == e.Node)
                {
                    this.SelectedNode = null;
                }
            }
            base.OnBeforeCollapse(e);
        }

        protected override void OnBeforeExpand(System.Windows.Forms.TreeViewCancelEventArgs e)
        {
            // The base handler runs first so a subscriber can cancel. Only a real expansion then
            // has each child load its own children, which prepares the level below the one being
            // shown.
            base.OnBeforeExpand(e);
            if (!e.Cancel && e.Node is DriveTreeNode)
            {
                DriveTreeNode dtn = e.Node as DriveTreeNode;
                foreach (DriveTreeNode child in dtn.ImmediateNodes)
                {
                    child.InitializeImmediateChildren();
                }
            }
        }

        /// <summary>
        /// Reads the current position and moves on, anything which isn't selectable gets skipped.
        /// </summary>
        /// <remarks>NodeMouseClicked and keydown overrides use this method</remarks>
        protected override void OnAfterSelect(System.Windows.Forms.TreeViewEventArgs e)
        {
            // Re-checks a completed selection with a subtree search that can reverse to the
            // ancestors. When the search needs more loading, the selection is cleared. When it
            // finds another node, that node is selected through the base, which raises this
            // handler again. Either way it returns early without calling the base handler, so
            // subscribers only see the final selection.
            if (e.Node != null)
            {
                lock (m_SelectableSearchLock)
                {
                    m_NextFindSelectableOptions.SearchForward = true;
                    m_NextFindSelectableOptions.Reversible = true;
                    m_NextFindSelectableOptions.IncludeStartInSearch = true;
                    m_NextFindSelectableOptions.SearchSiblings = false;
                }
                DriveTreeNode orig = e.Node as DriveTreeNode;
                DriveTreeNode ans;
                bool furtherInitNeeded;
                TryFindSelectableTreeNode(orig, out ans, out furtherInitNeeded);
                if (furtherInitNeeded)
                {
                    base.SelectedNode = null;
                    return;
                }
                if (!object.ReferenceEquals(orig, ans))
                {
                    base.SelectedNode = ans;
                    return;
                }
            }
            // The diagram set is told which diagram is selected, or that none is when the node is
            // not a diagram document.
            if (DiagramSet != null)
            {
                DTN_DiagramDoc diagram = null;
                if (SelectedNode != null)
                {
                    diagram = SelectedNode.Document as DTN_DiagramDoc;
                }
                if (diagram == null)
                {
                    DiagramSet.SetSelectedDiagramID(null);
                }
                else
                {
                    DiagramSet.SetSelectedDiagramID(diagram.DiagramDoc.DiagramID);
                }
            }
            base.OnAfterSelect(e);
        }

        /// <summary>
        /// Runs the same search before the base selection changes. Selection is cancelled while
        /// loading is pending. If no selectable node exists, it is cancelled and the selection
        /// cleared, and a keyboard move onto a parent whose direct children hold the current
        /// selection also collapses that parent. If a different node is found, selection is
        /// cancelled and redirected to it.
        /// </summary>
        protected override void OnBeforeSelect(System.Windows.Forms.TreeViewCancelEventArgs e)
        {
            if (e.Node == null)
            {
                base.OnBeforeSelect(e);
            }
            DriveTreeNode bNode = e.Node as DriveTreeNode;
            m_NextFindSelectableOptions.IncludeStartInSearch = true;
            m_NextFindSelectableOptions.Reversible = true;
            m_NextFindSelectableOptions.SearchForward = true;
            m_NextFindSelectableOptions.SearchSiblings = false;
            DriveTreeNode ans;
            bool furtherInitNeeded;
            TryFindSelectableTreeNode(bNode, out ans, out furtherInitNeeded);
            if (furtherInitNeeded)
            {
                e.Cancel = true;
                return;
            }
            if (ans == null)
            {
                e.Cancel = true;
                if (e.Action == TreeViewAction.ByKeyboard && e.Node != null && e.Node.Nodes.Contains(this.SelectedNode))
                {
                    e.Node.Collapse();
                }
                base.SelectedNode = null;
                return;
            }
            if (!object.ReferenceEquals(bNode, ans))
            {
                e.Cancel = true;
                base.SelectedNode = ans;
                return;
            }
            base.OnBeforeSelect(e);
        }

        protected override void OnBeforeLabelEdit(System.Windows.Forms.NodeLabelEditEventArgs e)
        {
            // Every edit attempt is cancelled, so users can never rename a node.
            e.CancelEdit = true;
        }

        /// <summary>
        /// Changes the checkbox if it is a checkbox, and sets the direction to forward.
        /// </summary>
        protected override void OnNodeMouseClick(System.Windows.Forms.TreeNodeMouseClickEventArgs e)
        {
            if (e.Button == System.Windows.Forms.MouseButtons.Left)
            {
                // Hit test for the check box area beside the node. For example, with Level 1 and
                // Indent 19, indentWidth is (1 + 1) * 19 + 2 = 40, and clicks at x from 40 to 56
                // toggle the check.
                int indentWidth = (e.Node.Level + 1) * this.Indent + 2;
                if (indentWidth <= e.Location.X && indentWidth + 16 >= e.Location.X)
                {
                    DoCheck(e.Node as DriveTreeNode, TreeViewAction.ByMouse);
                }
            }
            // Prepares a forward, reversible search through the children for the select event that
            // the base click handler raises next.
            lock (m_SelectableSearchLock)
            {
                m_NextFindSelectableOptions.SearchForward = true;
                m_NextFindSelectableOptions.IncludeStartInSearch = true;
                m_NextFindSelectableOptions.Reversible = true;
                m_NextFindSelectableOptions.SearchSiblings = false;
            }
            base.OnNodeMouseClick(e);
        }

        /// <summary>
        /// Searches for the mouse direction in the next selectable node, braking out of siblings.
        /// </summary>
        protected override void OnMouseWheel(System.Windows.Forms.MouseEventArgs e)
        {
            lock (m_SelectableSearchLock)
            {
                // A negative delta, from scrolling toward the user, searches backward; either
                // direction walks siblings and may reverse.
                if (e.Delta < 0)
                {
                    m_NextFindSelectableOptions.SearchForward = false; //only works if OnBeforeSelect isn't overridden to do something different
                }
                else
                {
                    m_NextFindSelectableOptions.SearchForward = true;
                }
                m_NextFindSelectableOptions.IncludeStartInSearch = true;
                m_NextFindSelectableOptions.Reversible = true;
                m_NextFindSelectableOptions.SearchSiblings = true;
            }
            base.OnMouseWheel(e);
        }

        private void DoCheck(DriveTreeNode node, TreeViewAction action)
        {
            // Toggling applies only when the tree shows check boxes, the node allows checking and
            // its type options use check boxes.
            if (StateInfo != DriveTreeStateInfo.CheckBoxes || !node.CheckEnabled || !node.TypeOptions.UseCheckBoxes)
            {
                return;
            }

            TreeViewCancelEventArgs e = new TreeViewCancelEventArgs(node, false, action);
            TreeViewEventArgs ea = new TreeViewEventArgs(node, action);
            // Raises BeforeCheck on the tree; a subscriber that cancels stops the toggle and
            // AfterCheck is not raised.
            this.OnBeforeCheck(e);
            if (e.Cancel)
            {
                return;
            }
            bool bPost = node.Checked;
            TreeNodeCheckedStates curState = node.CheckedState;
            node.Checked = !node.Checked;
            // If the toggle left the value unchanged while the node was in the ChildChecked state,
            // the original value is assigned again before AfterCheck is raised.
            if (bPost == node.Checked && curState == TreeNodeCheckedStates.ChildChecked)
            {
                node.Checked = bPost;
            }

            this.OnAfterCheck(ea);
        }

        /// <summary>
        /// Lets you select a node using the space bar, up arrow, down arrow, page up, page down, 
        /// left arrow, and right arrow.  Setting keys has limitations, so these are required to
        /// work.
        /// </summary>
        protected override void OnKeyDown(System.Windows.Forms.KeyEventArgs e)
        {
            // Arrow and page keys are handled entirely here. Down, PageDown and Right search
            // forward, and Up, PageUp and Left search backward. Page keys may reverse and arrows
            // may not. Left and Right walk children or ancestors, and Up and Down walk siblings.
            // For example, Left climbs to the nearest selectable shown ancestor, and Right picks
            // the first selectable node in the current subtree.
            lock (m_SelectableSearchLock)
            {
                bool bDoProcess = false;
                // The space bar toggles the selected node's check box; it sets no search options,
                // so the key still reaches the base handler unhandled.
                if (e.KeyCode == Keys.Space && this.SelectedNode != null)
                {
                    DoCheck(this.SelectedNode, TreeViewAction.ByKeyboard);
                }
                else if (e.KeyCode == Keys.Down || e.KeyCode == Keys.Next || e.KeyCode == Keys.Right)
                {
                    m_NextFindSelectableOptions.SearchForward = true; //only works if OnBeforeSelect isn't overridden to do something different
                    bDoProcess = true;
                }
                else if (e.KeyCode == Keys.Up || e.KeyCode == Keys.Prior || e.KeyCode == Keys.Left)
                {
                    m_NextFindSelectableOptions.SearchForward = false;
                    bDoProcess = true;
                }
                if (e.KeyCode == Keys.Prior || e.KeyCode == Keys.Next)
                {
                    m_NextFindSelectableOptions.Reversible = true;
                    bDoProcess = true;
                }
                else if (e.KeyCode == Keys.Down || e.KeyCode == Keys.Right || e.KeyCode == Keys.Up || e.KeyCode == Keys.Left)
                {
                    m_NextFindSelectableOptions.Reversible = false;
                    bDoProcess = true;
                }
                if (e.KeyCode == Keys.Right || e.KeyCode == Keys.Left)
                {
                    m_NextFindSelectableOptions.SearchSiblings = false;
                    bDoProcess = true;
                }
                else if (e.KeyCode == Keys.Down || e.KeyCode == Keys.Next || e.KeyCode == Keys.Up || e.KeyCode == Keys.Prior)
                {
                    m_NextFindSelectableOptions.SearchSiblings = true;
                    bDoProcess = true;
                }
                if (bDoProcess)
                {
                    // The current node is skipped so the key always moves. The key is marked
                    // handled and its key press suppressed, so the base TreeView does not also
                    // move the selection.
                    m_NextFindSelectableOptions.IncludeStartInSearch = false;
                    e.Handled = true;
                    e.SuppressKeyPress = true;
                    DriveTreeNode node = this.SelectedNode;
                    // With nothing selected, the search starts from the first root node; an empty
                    // tree does nothing.
                    if (node == null && this.Nodes.Count > 0)
                    {
                        node = this.Nodes[0];
                    }
                    if (node == null)
                    {
                        return;
                    }
                    DriveTreeNode res;
                    bool furtherInitNeeded;
                    TryFindSelectableTreeNode(node, out res, out furtherInitNeeded);
                    // When the search must wait for loading, nothing is selected now; the queued
                    // async continuation selects the node once it is available.
                    if (!furtherInitNeeded && res != null)
                    {
                        base.SelectedNode = res;
                    }
                }
            }

            base.OnKeyDown(e);
        }
        #endregion

        #region object methods

        void IDriveTreeLocation.UpdateStateIcon()
        {
        }
        #endregion

        #region Disposable

        /// <summary>
        /// Releases designer components and the base control. Static cleanup is skipped during
        /// process shutdown. Otherwise the shared dictionaries drop keys whose device access and
        /// form are both null, root documents whose form is null and diagram sets whose device
        /// access is null.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
            if (Environment.HasShutdownStarted)
            {
                return;
            }

            lock (AsyncObject)
            {
                List<APIFormDA_ID> toRemove = new List<APIFormDA_ID>();
                foreach (APIFormDA_ID form in m_ThreadDeviceAccess.Keys)
                {
                    if (form.DeviceAccess == null && form.Form == null)
                    {
                        toRemove.Add(form);
                    }
                }
                foreach (APIFormDA_ID tr in toRemove)
                {
                    m_ThreadDeviceAccess.Remove(tr);
                }

                List<APIFormID> toRemoveNodes = new List<APIFormID>();
                foreach (APIFormID form in m_BaseDocuments.Keys)
                {
                    if (form.Form == null)
                    {
                        toRemoveNodes.Add(form);
                    }
                }
                foreach (APIFormID tr in toRemoveNodes)
                {
                    m_BaseDocuments.Remove(tr);
                }

                List<ExactDA_ID> toRemovediagrams = new List<ExactDA_ID>();
                foreach (ExactDA_ID key in m_DiagramDocData.Keys)
                {
                    if (key.DeviceAccess == null)
                    {
                        toRemovediagrams.Add(key);
                    }
                }
                foreach (ExactDA_ID tr in toRemovediagrams)
                {
                    m_DiagramDocData.Remove(tr);
                }
            }
        }
        #endregion

        #region "Component Designer generated code"

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Designer-created lists; the constructor disposes DriveTreeImageList and replaces it with
        /// the expanded four-variant list.
        /// </summary>
        private System.Windows.Forms.ImageList DriveTreeImageList;
        private System.Windows.Forms.ImageList DriveTreeStateImageList;

        //NOTE: The following procedure is required by the Component Designer
        //It can be modified using the Component Designer.  Do not modify it
        //using the code editor.
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DriveTreeView));
            this.DriveTreeImageList = new System.Windows.Forms.ImageList(this.components);
            this.DriveTreeStateImageList = new System.Windows.Forms.ImageList(this.components);
            this.SuspendLayout();
            // 
            // DriveTreeImageList
            // 
            this.DriveTreeImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("DriveTreeImageList.ImageStream")));
            this.DriveTreeImageList.TransparentColor = System.Drawing.Color.Magenta;
            this.DriveTreeImageList.Images.SetKeyName(0, "Tree_Node.bmp");
            this.DriveTreeImageList.Images.SetKeyName(1, "Tree_Drive.bmp");
            this.DriveTreeImageList.Images.SetKeyName(2, "Tree_port_HIM.bmp");
            this.DriveTreeImageList.Images.SetKeyName(3, "Tree_Port.bmp");
            this.DriveTreeImageList.Images.SetKeyName(4, "Tree_Port_Connected.bmp");
            this.DriveTreeImageList.Images.SetKeyName(5, "Tree_Diagram.bmp");
            this.DriveTreeImageList.Images.SetKeyName(6, "Tree_linear_list.bmp");
            this.DriveTreeImageList.Images.SetKeyName(7, "Tree_file_drive.bmp");
            this.DriveTreeImageList.Images.SetKeyName(8, "Tree_group_drive.BMP");
            this.DriveTreeImageList.Images.SetKeyName(9, "Tree_virtual_parameter_LL.bmp");
            this.DriveTreeImageList.Images.SetKeyName(10, "Tree_virtual_parameter_File.bmp");
            this.DriveTreeImageList.Images.SetKeyName(11, "Tree_virtual_parameter_Group.bmp");
            this.DriveTreeImageList.Images.SetKeyName(12, "Tree_diagnostic_item_LL.bmp");
            // 
            // DriveTreeStateImageList
            // 
            this.DriveTreeStateImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("DriveTreeStateImageList.ImageStream")));
            this.DriveTreeStateImageList.TransparentColor = System.Drawing.Color.Magenta;
            this.DriveTreeStateImageList.Images.SetKeyName(0, "EnabledUnchecked.bmp");
            this.DriveTreeStateImageList.Images.SetKeyName(1, "ChildrenChecked.bmp");
            this.DriveTreeStateImageList.Images.SetKeyName(2, "ConnectedPadLockClosed.bmp");
            this.DriveTreeStateImageList.Images.SetKeyName(3, "ConnectedState.bmp");
            this.DriveTreeStateImageList.Images.SetKeyName(4, "DisabledChecked.bmp");
            this.DriveTreeStateImageList.Images.SetKeyName(5, "DisabledUnchecked.bmp");
            this.DriveTreeStateImageList.Images.SetKeyName(6, "EnabledChecked.bmp");
            this.DriveTreeStateImageList.Images.SetKeyName(7, "PadLockClosed.bmp");
            // 
            // LineColor
            // 
            this.LineColor = System.Drawing.Color.Black;
            this.ResumeLayout(false);

        }

        //Always Show Icon

        private bool m_bShowIcons = true;


        #endregion
        #region "Hidden base properties"

        /// <summary>
        /// Hidden; always returns -1
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new int SelectedImageIndex
        {
            // These new members hide the base setters; only getters remain, so the values cannot
            // be changed through this type.
            get
            {
                return -1;
            }
        }

        /// <summary>
        /// Hidden; always returns an empty string
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new string SelectedImageKey
        {
            get { return ""; }
        }

        /// <summary>
        /// Hidden; always returns true
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new bool LabelEdit
        {
            get { return true; }
        }

        /// <summary>
        /// Hidden; always returns -1
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new int ImageIndex
        {
            get { return -1; }
        }

        /// <summary>
        /// Hidden; always returns an empty string
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new string ImageKey
        {
            get { return ""; }
        }

        /// <summary>
        /// Hidden; returns true if the state info shows check boxes
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new bool CheckBoxes
        {
            // Follows StateInfo instead of the base flag, so check boxes are shown only through
            // the tree's own state icons.
            get
            {
                return StateInfo == DriveTreeStateInfo.CheckBoxes;
            }
        }

        /// <summary>
        /// Hidden; always returns null
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new ContextMenuStrip ContextMenuStrip
        {
            get { return null; }
        }

        /// <summary>
        /// Hidden; always returns null
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new ContextMenu ContextMenu
        {
            get { return null; }
        }

        #region Image List Overrides
        /// <summary>
        /// Hidden; returns the image list in use
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new ImageList ImageList
        {
            // Returns whichever list is attached: the expanded list when icons are shown, or null
            // after ShowIcons is set to false.
            get { return base.ImageList; }
        }

        /// <summary>
        /// Hidden; returns the state image list in use
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new ImageList StateImageList
        {
            get { return base.StateImageList; }
        }
        #endregion

        /// <summary>
        /// Hidden; returns the base draw mode
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new TreeViewDrawMode DrawMode
        {
            get
            {
                return base.DrawMode;
            }
        }

        /// <summary>
        /// Hidden; returns the base value
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new bool HideSelection
        {
            get
            {
                return base.HideSelection;
            }
        }
        #endregion

        #region search data

        /// <summary>
        /// Result of one search. The three setters leave it in exactly one state (incomplete,
        /// failed or found), and success is derived from EndNode being non-null. ResetResult does
        /// not touch NumberOfRetries, so the retry count survives across the async passes of the
        /// same search.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough]
        private class SearchingData
        {
            /// <summary>
            /// The node the search ended on; it stays null unless SetFoundEnd stored one.
            /// </summary>
            public DriveTreeNode EndNode { get; set; }
            public DriveTreeNode StartNode { get; set; }
            public bool SearchIncomplete { get; set; }
            public bool SearchFailed { get; set; }
            /// <summary>
            /// Counts incomplete passes; both retry loops give up once it goes above 25.
            /// </summary>
            public int NumberOfRetries { get; set; }

            public SearchingData(DriveTreeNode start)
            {
                StartNode = start;
                SearchIncomplete = false;
                SearchFailed = false;
                NumberOfRetries = 0;
                EndNode = null;
            }

            public virtual void SetIncomplete()
            {
                EndNode = null;
                SearchFailed = false;
                SearchIncomplete = true;
            }

            public virtual void SetFailed()
            {
                EndNode = null;
                SearchFailed = true;
                SearchIncomplete = false;
            }

            public virtual void SetFoundEnd(DriveTreeNode endNode)
            {
                EndNode = endNode;
                SearchFailed = false;
                SearchIncomplete = false;
            }

            /// <summary>
            /// Clears the outcome at the start of every pass, so each pass's flags reflect only
            /// that pass.
            /// </summary>
            public virtual void ResetResult()
            {
                EndNode = null;
                SearchFailed = false;
                SearchIncomplete = false;
            }

            public virtual bool SearchSucceeded
            {
                get { return EndNode != null; }
            }
        }

        /// <summary>
        /// Adds the direction and scope used by the walk. FindSelDTN_sub1 replaces them with
        /// reversed options when a reversible search fails.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough]
        private class FindSelectableData : SearchingData
        {
            public SearchOptions SearchOptions { get; set; }

            public FindSelectableData(DriveTreeNode start, SearchOptions options)
                : base(start)
            {
                this.SearchOptions = options;
            }
        }

        /// <summary>
        /// Adds the target ID; the search always starts from the tree root, so the start node is
        /// null.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough]
        private class GetNodeData : SearchingData
        {
            public TreeNodeID SearchForID { get; set; }

            public GetNodeData(DriveTreeNode start, TreeNodeID searchFor)
                : base(start)
            {
                SearchForID = searchFor;
            }
        }

        /// <summary>
        /// A value type, so each FindSelectableData gets its own copy and changes to the shared
        /// field only affect later searches.
        /// </summary>
        private struct SearchOptions
        {
            /// <summary>
            /// True moves to next nodes or down into children, false moves to previous nodes or up
            /// to ancestors.
            /// </summary>
            public bool SearchForward;
            /// <summary>
            /// When true, the start node itself may be the result; keyboard moves clear it so the
            /// selection always moves.
            /// </summary>
            public bool IncludeStartInSearch;
            /// <summary>
            /// When true, a failed search is retried once in the opposite direction through
            /// children or ancestors.
            /// </summary>
            public bool Reversible;
            /// <summary>
            /// When true, the walk moves between visible neighbours; when false it goes down
            /// through the subtree (forward) or up through ancestors (backward).
            /// </summary>
            public bool SearchSiblings;
        }

        #endregion
    }
}
