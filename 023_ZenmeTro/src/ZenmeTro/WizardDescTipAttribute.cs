/*
 * Class-only attribute supplying a wizard description and tooltip. The texts are either looked up
 * in a named resource in the given type's assembly, under fixed or caller-chosen keys, or given as
 * literal strings.
 */
using System;
using System.Text;

namespace ZenmeTro
{
	[AttributeUsage(AttributeTargets.Class)]
	public class WizardDescTipAttribute : System.Attribute
	{
		public string WizardDescription
		{
			get
			{
				return ( m_Desc );
			}
		}

		public string WizardToolTips
		{
			get
			{
				return ( m_Tip );
			}
		}

		private string m_Desc = "";
		private string m_Tip = "";
		public WizardDescTipAttribute(string DescriptionResourceName, System.Type WizardClass )
		{
			// The ResourceManager is created before the try, so a null WizardClass throws instead
			// of falling back. A failed lookup inside the try sets both texts to empty, while a
			// missing key can leave one null from GetString.
			System.Resources.ResourceManager Manager = new System.Resources.ResourceManager(DescriptionResourceName, WizardClass.Assembly);
			
			try
			{
				m_Desc = Manager.GetString("WizardDescription");
				m_Tip = Manager.GetString("WizardToolTips");
			}

			catch
			{
				m_Desc = m_Tip = "";
			}

		}

		public WizardDescTipAttribute(string WizardDescription, string WizardToolTips )
		{
			m_Desc = WizardDescription;
			m_Tip = WizardToolTips;
		}

		public WizardDescTipAttribute(string DescriptionResourceName, System.Type WizardClass, string DescriptionString, string ToolTipString )
		{
			System.Resources.ResourceManager Manager = new System.Resources.ResourceManager(DescriptionResourceName, WizardClass.Assembly);

			try
			{
				m_Desc = Manager.GetString(DescriptionString);
				m_Tip = Manager.GetString(ToolTipString);
			}

			catch
			{
				m_Desc = m_Tip = "";
			}
		}
	}
}
