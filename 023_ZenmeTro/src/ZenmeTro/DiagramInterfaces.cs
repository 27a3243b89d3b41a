/*
 * Declares the contract between a diagram set, its per-device diagram trees, the document of each
 * diagram and the objects drawn on it, together with the enums and event argument classes these
 * use. A set owns a root collection keyed by DiagramRootID. Each root is a tree node whose
 * DiagramDoc lists its objects by kind, and every object document points back at its owning
 * diagram. Object documents form a chain of interfaces: disableable objects add enablement and
 * position, parameter objects add an active parameter and value, and contacts and link parameters
 * add their display settings. Selection is announced through a cancellable BeforeSelect followed
 * by AfterSelect.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using DataEngineering;

namespace ZenmeTro
{
    /// <summary>
    /// Diagram contract shared by the drive tree (SylaTec) and the diagram library (ValnoZa),
    /// which implements it.
    /// </summary>
    public interface IDiagramSet
    {
        IDiagramRootCollection DiagramRoots { get; }
        IDiagramDoc SelectedDiagram { get; }
        void GetSelectedDiagramID(out DiagramID diagramID);
        bool CancelDiagramAdd { get; set; }
        ThreadInvoker ThreadInvoker { get; }
        structFullParameterInfo GetNonValueFullInfo(IDiagramControl control, ParameterID parameter);
        bool SetSelectedDiagramID(DiagramID diagramID);
        bool DiagramExists(DeviceAccess deviceAccess, int port);
        void SetUpdateParameters(bool bUpdateParameters);
        event EventHandler<DiagramSetCancelEventArgs> BeforeSelect;
        event EventHandler<DiagramSetEventArgs> AfterSelect;
        event EventHandler<DiagramSetCollectionChange> DiagramsAdded;
        event EventHandler<DiagramSetCollectionChange> DiagramsRemoved;
    }

    /// <summary>The diagram trees of a set, one root per device and port.</summary>
    public interface IDiagramRootCollection : IDictionary<DiagramRootID, IDiagramTreeNode>
    {
        /// <summary>
        /// The new modifier hides the dictionary's read-write indexer behind a getter. A caller
        /// holding the value as IDictionary still reaches the inherited setter.
        /// </summary>
        new IDiagramTreeNode this[DiagramRootID key] { get; }
        /// <summary>
        /// A second lookup by DiagramID, which the root-keyed dictionary cannot answer directly.
        /// </summary>
        IDiagramTreeNode this[DiagramID key] { get; }
        bool Add(DiagramRootID key);
        bool Add(DeviceAccess deviceAccess);
        bool Add(DeviceAccess deviceAccess, int port);
        void BeginAdd(DeviceAccess deviceAccess);
        void BeginAdd(DeviceAccess deviceAccess, int port);
        void BeginAdd(DiagramRootID key);
        List<DiagramObjectID> FindObjects(DeviceAccess deviceAccess, ParameterID parameter);
        IDiagramDoc FindDiagram(DiagramID diagramID);
    }

    /// <summary>A diagram and its sub-diagrams.</summary>
    public interface IDiagramTreeNode : IList<IDiagramTreeNode>
    {
        /// <summary>
        /// Children are the list's own items; Parent walks one level back up.
        /// </summary>
        IDiagramTreeNode Parent { get; }
        IDiagramDoc DiagramDoc { get; }
    }

    public interface IDiagramDoc
    {
        DiagramID DiagramID { get; }
        int DiagramNumber { get; }
        string DiagramName { get; }
        int Port { get; }
        /// <summary>
        /// Parent and child diagrams are referenced by number, the same kind of value as
        /// DiagramNumber, not by object.
        /// </summary>
        int ParentDiagram { get; }
        List<int> ChildDiagrams { get; }
        /// <summary>
        /// A MemoryStream has a position that moves as it is read, so a reader that shares this
        /// stream sees the position left by the previous one.
        /// </summary>
        MemoryStream UnscaledBackgroundStream { get; }
        List<IDiagramObjDoc> DiagramObjects { get; }
        List<IShowDiagramButtonDoc> ShowDiagramDocs { get; }
        List<IContactDoc> ContactDiagramDocs { get; }
        List<ILinkParameterDoc> LinkParameterDiagramDocs { get; }
        IDiagramSet DiagramSet { get; }
        DeviceAccess DeviceAccess { get; }
        IRAAcquisitionUpdate AcquisitionUpdate { get; }
        bool HandleUpdates { get; set; }
        /// <summary>
        /// Returns every object on this diagram that reads the given parameter. GetUsedParameters
        /// answers the reverse question, and its flag decides whether sub-objects count.
        /// </summary>
        List<DiagramObjectID> GetObjectsUsingParameter(ParameterID parameter);
        List<ParameterID> GetUsedParameters(bool IncludeSubObjects);
        event EventHandler<EventArgs> UnscaledBackgroundChanged;
    }

    /// <summary>An object drawn on a diagram.</summary>
    public interface IDiagramObjDoc
    {
        IDiagramDoc DiagramDocOwner { get; }
        int DrawObjectID { get; }
        bool HandleUpdates { get; set; }
        bool ParametersUpdated_Handled { get; }
        List<ParameterID> GetUsedParameters(bool IncludeSubObjects);
        event EventHandler<EventArgs> ParametersRead_HandledChanged;
        event EventHandler<EventArgs> UpdatingParametersChanged;
    }

    public interface IDisableObjDoc : IDiagramObjDoc
    {
        bool Enabled { get; }
        Point UnscaledLocation { get; }
        event EventHandler<EnableChangeEventArgs> EnabledChanged;
        event EventHandler<EventArgs> LocationChanged;
    }

    public interface IParameterDoc : IDisableObjDoc
    {
        ParameterID DefaultParameter { get; }
        ParameterID Active_Parameter { get; }
        /// <summary>
        /// Active_Parameter names the parameter; Active_ParameterValue carries its value, and each
        /// has its own change event.
        /// </summary>
        ParameterValue_ID Active_ParameterValue { get; }
        event EventHandler<EventArgs> Active_ParameterChanged;
        event EventHandler<EventArgs> Active_ParameterValueChanged;
    }

    public interface IContactDoc : IParameterDoc
    {
        bool Contact_IsActive { get; }
        bool Contact_IsClosed { get; }
        bool Contact_IsEnergized { get; }
        bool Contact_NormallyOpen { get; }
        bool Contact_ToggleWhenEnergized { get; }
        bool Contact_ShowBitNumberOnly { get; }
        /// <summary>
        /// Used together with the energize modes below: CompareValue for the equals and not-equals
        /// modes, CompareBit for the bit-set and bit-clear modes.
        /// </summary>
        int Contact_CompareValue { get; }
        int Contact_CompareBit { get; }
        DisplayValuePosition Contact_DisplayValuePosition { get; }
        EnergizedContactMode Contact_EnergizeMode { get; }
        Color Contact_ActiveBackColor { get; }
        event EventHandler<EventArgs> Contact_InfoChanged;
    }

    public interface ILinkParameterDoc : IParameterDoc
    {
        bool LinkParam_ShowLinkData { get; }
        DisplayParameterMode LinkParam_DisplayMode { get; }
        int LinkParam_DisplayBit { get; }
        event EventHandler<EventArgs> LinkParam_InfoChanged;
    }

    /// <summary>A button on a diagram that brings up another diagram of the same port.</summary>
    public interface IShowDiagramButtonDoc : IDisableObjDoc
    {
        /// <summary>
        /// A diagram number, matched against DiagramNumber of the diagrams in the same set.
        /// </summary>
        int ShowDiagram_DiagramNumber { get; }
    }

    /// <summary>The control that shows one diagram object.</summary>
    public interface IDiagramControl
    {
        IDiagramObjDoc Document { get; }
        Rectangle Bounds { get; }
        bool Initialize();
        SizeF GetMinimumScaling(Font font, Graphics g);
        bool SetZoomScale(SizeF scale, Font font);
        void SetUseParamAwareControl(bool UseParamAwareControl);
        event MouseEventHandler MouseClick;
        event MouseEventHandler MouseWheel;
        event MouseEventHandler MouseMove;
    }

    /// <summary>
    /// DisplayAsBit goes together with LinkParam_DisplayBit, which picks the bit that is shown.
    /// </summary>
    public enum DisplayParameterMode { DisplayAsValue = 0, DisplayAsBit = 1 }

    /// <summary>Where a contact's label stands; None hides it.</summary>
    public enum DisplayValuePosition { None = 0, Top, Bottom, TopLeft, TopRight, BottomLeft, BottomRight }

    /// <summary>When a contact counts as energized; the second name of each value is the label's.</summary>
    public enum EnergizedContactMode
    {
        /// <summary>
        /// Each value carries two names. Enum.ToString on a duplicated value may return either
        /// name, and one switch cannot list both names of a value as separate cases.
        /// </summary>
        NormalContact = 0, Never = NormalContact,
        Energized = 1, Always = Energized,
        EnergizedWhenParamBitSet = 2, BitIsOne = EnergizedWhenParamBitSet,
        EnergizedWhenParamBitNotSet = 3, BitIsZero = EnergizedWhenParamBitNotSet,
        EnergizedWhenParamEquals = 4, ValueEquals = EnergizedWhenParamEquals,
        EnergizedWhenParamIsNot = 5, ValueNotEquals = EnergizedWhenParamIsNot
    }

    public class EnableChangeEventArgs : EventArgs
    {
        /// <summary>
        /// The private setter makes the value fixed once the constructor has run.
        /// </summary>
        public bool Enabled { get; private set; }
        public EnableChangeEventArgs(bool enabled) { Enabled = enabled; }
    }

    public class DiagramSetEventArgs : EventArgs
    {
        public IDiagramDoc DiagramDoc { get; private set; }
        public DiagramSetEventArgs(IDiagramDoc diagramDoc) { DiagramDoc = diagramDoc; }
    }

    /// <summary>
    /// Deriving from CancelEventArgs gives handlers the Cancel flag, so a BeforeSelect handler can
    /// stop a selection.
    /// </summary>
    public class DiagramSetCancelEventArgs : CancelEventArgs
    {
        public IDiagramDoc DiagramDoc { get; private set; }
        public DiagramSetCancelEventArgs(IDiagramDoc diagramDoc) { DiagramDoc = diagramDoc; }
    }

    /// <summary>The roots added to or removed from a diagram set.</summary>
    public class DiagramSetCollectionChange : EventArgs
    {
        /// <summary>
        /// The constructor stores the list it is given, so changes the raiser later makes to that
        /// list are seen through RootIDs.
        /// </summary>
        public List<DiagramRootID> RootIDs { get; private set; }
        public DiagramSetCollectionChange(List<DiagramRootID> rootIDs) { RootIDs = rootIDs; }
    }
}
