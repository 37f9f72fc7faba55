/*
 * Field-of-view choices for direction reporting: ReaderSelected as 0, then Wide and Narrow.
 */
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
/// <summary>
/// gen_code_source::enumeration_source()
/// </summary>
public enum ENUM_ImpinjDirectionFieldOfView : int
{
    ReaderSelected = 0,
    Wide = 1,
    Narrow = 2,
}
}
