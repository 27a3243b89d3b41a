/*
 * Wraps a single ParameterValue_ID as event data for ParameterValue_IDChangeEventHandler
 * subscribers; the value is set once in the constructor and only read afterwards.
 */
using System;

namespace SylaTec
{
	public delegate void ParameterValue_IDChangeEventHandler(object sender, ParameterValue_IDChangeEventArgs e);
	public class ParameterValue_IDChangeEventArgs : EventArgs
	{
		public ParameterValue_ID ParameterValue_ID
		{
			get
			{
				return m_parameterValue_ID;
			}
		}
		public ParameterValue_IDChangeEventArgs(ParameterValue_ID parameterValue_ID)
		{

			m_parameterValue_ID = parameterValue_ID;
		}
		private ParameterValue_ID m_parameterValue_ID;
	}
}
