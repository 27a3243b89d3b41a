using System;
using GalroLia;

namespace DiagramWizard
{
    /// <summary>
    /// What the host calls on the diagram wizard beside the common wizard calls; 0 is success.
    /// </summary>
    public interface ICOMDiagramWizard : ICOMWizard
    {
        Int32 GetPortHasDiagrams(Int32 nPortNumber, out bool bHasDiagrams);
        Int32 SetActivePort(Int32 nPortNumber);
        Int32 SetTitleSuffix(string strTitleSuffix);
    }
}
