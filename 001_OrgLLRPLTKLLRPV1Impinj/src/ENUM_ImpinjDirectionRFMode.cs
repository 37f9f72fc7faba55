/*
 * RF mode codes for direction use: HighSensitivity 0, HighPerformance 1.
 */
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
/// <summary>
/// gen_code_source::enumeration_source()
/// </summary>
public enum ENUM_ImpinjDirectionRFMode : int
{
    HighSensitivity = 0,
    HighPerformance = 1,
}
}
