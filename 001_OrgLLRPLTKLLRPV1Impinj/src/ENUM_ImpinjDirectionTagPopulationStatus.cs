/*
 * Tag population status codes: 0 is OK, and 1 and 2 are user and system overflow.
 */
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
/// <summary>
/// gen_code_source::enumeration_source()
/// </summary>
public enum ENUM_ImpinjDirectionTagPopulationStatus : int
{
    OK = 0,
    UserOverflow = 1,
    SystemOverflow = 2,
}
}
