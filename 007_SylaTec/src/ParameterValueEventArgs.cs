/*
 * Packs one parameter's new value, both as an engineering string and as an internal integer, with
 * its parameter number and port into read-only event data set once by the constructor.
 */
using System;

namespace SylaTec
{
	public delegate void ParameterValueEventHandler(object sender, ParameterValueEventArgs e);
	public class ParameterValueEventArgs : EventArgs
	{
		public int InternalValue
		{
			get
			{
				return m_InternalValue;
			}
		}
		public string EngValue
		{
			get
			{
				return m_EngValue;
			}
		}
		public int Parameter
		{
			get
			{
				return m_Parameter;
			}
		}
		public int Port
		{
			get
			{
				return m_Port;
			}
		}
		/// <summary>
		/// Takes the engineering string before the internal integer, the reverse of the property
		/// order.
		/// </summary>
		public ParameterValueEventArgs(string engValue, int internalValue, int parameter, int port)
		{

			m_EngValue = engValue;
			m_InternalValue = internalValue;
			m_Parameter = parameter;
			m_Port = port;
		}
		private int m_InternalValue;
		private string m_EngValue;
		private int m_Parameter;
		private int m_Port;
	}
}
