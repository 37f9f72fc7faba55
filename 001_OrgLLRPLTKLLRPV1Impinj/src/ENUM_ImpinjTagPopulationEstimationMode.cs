/*
 * Gives the names Disabled and Enabled to the integer values 0 and 1.
 */
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
/// <summary>
/// gen_code_source::enumeration_source()
/// </summary>
public enum ENUM_ImpinjTagPopulationEstimationMode : int
{
    Disabled = 0,
    Enabled = 1,
}
}
