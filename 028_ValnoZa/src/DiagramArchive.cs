/*
 * Turns class names read from an archive into new objects for CArchive to fill. CContact,
 * CShowDiagramButton and CLinkParm create documents tied to the DiagramDoc given at construction,
 * each with -1 as the second argument. Any other name goes to the base lookup.
 */
using ZenmeTro;
using System.Diagnostics ;

namespace ValnoZa
{
	class DiagramArchive : CArchive
	{
		private DiagramAccess2		m_DiagramAccess ;
		private DiagramDoc			m_Diagram ;
		
		public DiagramAccess2 DiagramAccess
		{	[DebuggerStepThrough]
			get	{	return m_DiagramAccess ;	}
		}

		public DiagramArchive(DiagramAccess2 diagramAccess, DiagramDoc diagram)
		{
			m_DiagramAccess = diagramAccess ;
			m_Diagram = diagram ;
		}

		/// <summary>
		/// The name is matched exactly, so a name that differs only in case also falls through to
		/// base.GetClass.
		/// </summary>
		protected override object GetClass(string name, string namespaceToSearch)
		{	switch (name)
			{
			case "CDrawText" : 
				return new CDrawText() ;
			case "CAboutItem" :
				return new CAboutItem() ;
			case "CContact" :
				return new ContactDoc(m_Diagram, -1) ;
			case "CShowDiagramButton" :
				return new ShowDiagramButtonDoc(m_Diagram, -1) ;
			case "CLinkParm" :
				return new LinkParameterDoc(m_Diagram, -1) ;
			}	return base.GetClass(name, namespaceToSearch) ;
		}
	}
}
