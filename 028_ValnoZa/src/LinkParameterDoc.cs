/*
 * Holds a link parameter diagram object's three display settings, layered on ParameterDoc: whether
 * link data is shown, the display mode and the displayed bit. Each setter raises
 * LinkParam_InfoChanged only when the value really changes. Deserialize fills them after the base
 * data. The event's add and remove use compare-and-swap, and it is raised through ThreadInvoker.
 */
using System;
using System.Collections.Generic;
using ZenmeTro;
using System.IO;

namespace ValnoZa
{
    public class LinkParameterDoc : ParameterDoc, ILinkParameterDoc
    {
		public LinkParameterDoc(DiagramDoc diagramDocOwner, int nDrawObjID)
			: base(diagramDocOwner, nDrawObjID)
        {

        }

		public bool LinkParam_ShowLinkData
		{
			[System.Diagnostics.DebuggerNonUserCode()]
			get { return m_bShowLinkedParamData; }
			set
			{
				// Returning on an equal value prevents extra change events.
				if (m_bShowLinkedParamData == value)
					return;
				m_bShowLinkedParamData = value;
				OnLinkParam_InfoChanged(new EventArgs());
			}
		}
		bool m_bShowLinkedParamData = false;

		public DisplayParameterMode LinkParam_DisplayMode
		{
			[System.Diagnostics.DebuggerNonUserCode()]
			get
			{
				return m_DisplayMode;
			}
			set
			{
				if (m_DisplayMode == value)
					return;
				m_DisplayMode = value;
				OnLinkParam_InfoChanged(new EventArgs());
			}
		}
		DisplayParameterMode m_DisplayMode = DisplayParameterMode.DisplayAsValue;

		public int LinkParam_DisplayBit
		{
			[System.Diagnostics.DebuggerNonUserCode()]
			get
			{
				return m_nDisplayBit;
			}
			set
			{
				if (m_nDisplayBit == value)
					return;
				m_nDisplayBit = value;
				OnLinkParam_InfoChanged(new EventArgs());
			}
		}
		/// <summary>
		/// -1 means no bit is selected.
		/// </summary>
		int m_nDisplayBit = -1;

        public override void Deserialize(CArchive archive, BinaryReader reader)
        {
            base.Deserialize(archive, reader);

            //Need to shadow Defalt parameter
            DefaultParameter = new ParameterID(DiagramDocOwner.Port, m_DDO_ParameterNumber, ParameterType.RealParameter);

            // One Int32 follows the base data, and nonzero means true. It is assigned to the
            // field, so no event is raised.
            m_bShowLinkedParamData = reader.ReadInt32() != 0;
			
			m_DisplayMode = (DisplayParameterMode)m_DDO_DisplayParameterMode;

			// Set through the property, so the change event fires if the stored bit differs from
			// the current one.
			LinkParam_DisplayBit = m_DDO_ParameterBit;
		}

		protected virtual void OnLinkParam_InfoChanged(EventArgs e)
		{
			ThreadInvoker.InvokeEvent<EventArgs>(LinkParam_InfoChanged_Event, this, e);
		}

		public event EventHandler<EventArgs> LinkParam_InfoChanged
		{
			add
			{
				EventHandler<EventArgs> handler;
				EventHandler<EventArgs> currentHandler = LinkParam_InfoChanged_Event;
				// Combines against a snapshot and swaps it in only if the field still holds that
				// snapshot. Otherwise it retries, so concurrent adds and removes never drop each
				// other's handlers.
				do
				{
					handler = currentHandler;
					EventHandler<EventArgs> combinedHandler = (EventHandler<EventArgs>)Delegate.Combine(handler, value);
					currentHandler = System.Threading.Interlocked.CompareExchange(ref LinkParam_InfoChanged_Event, combinedHandler, handler);
				} while (currentHandler != handler);
			}
			remove
			{
				EventHandler<EventArgs> handler;
				EventHandler<EventArgs> currentHandler = LinkParam_InfoChanged_Event;
				do
				{
					handler = currentHandler;
					EventHandler<EventArgs> removedHandler = (EventHandler<EventArgs>)Delegate.Remove(handler, value);
					currentHandler = System.Threading.Interlocked.CompareExchange(ref LinkParam_InfoChanged_Event, removedHandler, handler);
				} while (currentHandler != handler);
			}
		}
		EventHandler<EventArgs> LinkParam_InfoChanged_Event = null;
	}
}
