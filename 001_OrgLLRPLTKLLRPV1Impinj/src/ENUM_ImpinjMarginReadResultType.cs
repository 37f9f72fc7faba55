/*
 * Result codes for a margin read: 0 is Success, 1 is generic Failure, and 2 to 8 name power, tag,
 * reader, password and memory errors.
 */
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
/// <summary>
/// gen_code_source::enumeration_source()
/// </summary>
public enum ENUM_ImpinjMarginReadResultType : int
{
    Success = 0,
    Failure = 1,
    Insufficient_Power = 2,
    Nonspecific_Tag_Error = 3,
    No_Response_From_Tag = 4,
    Nonspecific_Reader_Error = 5,
    Incorrect_Password_Error = 6,
    Tag_Memory_Overrun_Error = 7,
    Tag_Memory_Locked_Error = 8,
}
}
