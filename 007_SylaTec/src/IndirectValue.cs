using System;

namespace SylaTec
{
	/// <summary>
	/// Internal helper class to convert the internal presentation of the index linkage to external controllable values.
	/// </summary>
	public struct IndirectValue
	{
		/// <summary>
		/// Slot and parameter are packed in decimal fields so the link number stays readable, e.g.
		/// slot 2, parameter 345 gives 20345.
		/// </summary>
		private const int ParamOffset = 10000;	//	larger than the biggest possible parameter number (9999)
		private const int BitOffset = 100;		//	larger than the possible number of bits (0-15)
		
		private bool m_BitValueIsUsed;
		private int m_Slot;
		private int m_Parameter;
		private int m_Bit;

		/// <summary>
		/// The internal encoded value.
		/// </summary>
		/// <value>
		/// <para>
		///	The internal encoded value - this can be safely converted to an Int32 where zero is safely equal to none. Any other
		/// value can be broken down into the three components slot, Parameter and Bit as needed. 
		/// </para>
		/// <para>
		/// By setting Slot to zero the entire value is set to zero and no linkage will be applied.
		/// </para>
		/// </value>
		public int InternalValue
		{
			get
			{
				// A disabled link always packs to 0, which stands for "no link".
				if(this.IsDisabled == true)
					return 0;

				int slot = Slot;
				// Limit the index to some safe numbers - just in case
				slot = Math.Min(slot, ZenmeTro.DeviceAccess.PortCount);
				slot = Math.Max(slot, 0);
				int param = Parameter;
				// Limit the parameter to some safe numbers - just in case
				param = Math.Min(param, 9999);
				param = Math.Max(param, 0);
					
				int	val = slot * ParamOffset + param;

				if(BitValueIsUsed)
				{
					int bit = Bit;
					bit = Math.Max(bit, 0);
					// With bits in use, the value shifts two more decimal places, e.g. slot 2,
					// parameter 345, bit 7 gives 2034507.
					val = val * BitOffset + bit;
				}

				return val;
			}

			set
			{
				int val = value;

				// BitValueIsUsed must be set before this value is assigned. Otherwise the bit
				// digits are read as part of the parameter.
				if(BitValueIsUsed)
				{
					Bit = val % BitOffset;
					val /= BitOffset;
				}
				Parameter = val % ParamOffset;
				val /= ParamOffset;
				Slot = val;

				// An input of 0 yields slot -1, which marks the link as disabled rather than as
				// slot 0.
				if(value == 0)
					IsDisabled = true;
			}
		}

		/// <summary>
		/// Set or get a value indicating if this internal value has Bit linkage or not 
		/// </summary>
		/// <value><see langword="true" /> if this internal value has Bit linkage.</value>
		public bool BitValueIsUsed
		{
			get {return m_BitValueIsUsed;}
			set {m_BitValueIsUsed = value;}
		}

		/// <summary>
		/// Set or get a value indicating if the linkage should be disabled. 
		/// </summary>
		/// <value><see langword="true" /> if this linkage should be used</value>
		/// <remarks>
		/// To disable the linkage the Slot is set to -1 because there is no valid Slot with this 
		/// number, this is how we distinguish a '0' that means disable from just a '0' slot. A setter 
		/// that receives a <see langword="false" /> will set the slot to 0, any further linkage 
		/// modification will reset the Slot to anything to preserve it's state.
		/// </remarks>		
		public bool IsDisabled
		{
			// A negative slot is the disabled marker. Setting false puts the slot to 0 and does
			// not restore the earlier slot.
			get { return m_Slot < 0; }
			set {if (value == true) m_Slot = -1; else m_Slot = 0;}
		}

		/// <summary>
		/// The external view of the slot portion of the internal linkage
		/// </summary>
		public int Slot
		{
			get {return m_Slot;}
			set {m_Slot = value;}
		}
	
		/// <summary>
		/// The external view of the parameter portion of the internal linkage
		/// </summary>
		public int Parameter
		{
			get {return m_Parameter;}
			set {m_Parameter = value;}
		}
	
		/// <summary>
		/// The external view of the Bit portion of the internal linkage
		/// </summary>
		public int Bit
		{
			get {return m_Bit;}
			set {m_Bit = value;}
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="IndirectValue"/> class.
		/// </summary>
		/// <param name="bitValueIsUsed">to control if the Bit value is used or not</param>
		/// <param name="slot">The slot value.</param>
		/// <param name="parameter">The parameter value.</param>
		/// <param name="bit">The bit value.</param>
		public IndirectValue(bool bitValueIsUsed, int slot, int parameter, int bit)
		{
			m_BitValueIsUsed = bitValueIsUsed;
			m_Slot = slot;
			m_Parameter = parameter;
			m_Bit = bit;
		}
	};
}
