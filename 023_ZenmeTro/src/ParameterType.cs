/*
 * Tags a parameter as a real or virtual port parameter or diagnostic; each value carries a
 * Description text, and Undefined is hidden from property browsing.
 */
using System.Windows.Forms;

public enum ParameterType
{
    [System.ComponentModel.Browsable( false )]
    [System.ComponentModel.Description( "An unknown type" )]
    Undefined = 0,
    [System.ComponentModel.Description( "A parameter on a physical port" )]
    RealParameter = 1,
    [System.ComponentModel.Description( "A parameter on a 'virtual' port" )]
    VirtualParameter = 2,
    [System.ComponentModel.Description( "A diagnostic item on a real port" )]
    RealDiagnostic = 4,
    [System.ComponentModel.Description( "A diagnostic item on a 'virtual' port" )]
    VirtualDiagnostic = 6
}
