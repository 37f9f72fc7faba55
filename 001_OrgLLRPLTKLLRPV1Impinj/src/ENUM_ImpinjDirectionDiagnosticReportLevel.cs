/*
 * Diagnostic report levels for direction reporting, ordered from 0 Off through 3 Debug.
 */
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
/// <summary>
/// gen_code_source::enumeration_source()
/// </summary>
public enum ENUM_ImpinjDirectionDiagnosticReportLevel : int
{
    Off = 0,
    Basic = 1,
    Extended = 2,
    Debug = 3,
}
}
