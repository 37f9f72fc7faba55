/*
 * Result codes for a block permalock operation: 0 is Success, and 1 to 6 name power, tag, reader,
 * password and memory-overrun failures.
 */
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
/// <summary>
/// gen_code_source::enumeration_source()
/// </summary>
public enum ENUM_ImpinjBlockPermalockResultType : int
{
    Success = 0,
    Insufficient_Power = 1,
    Nonspecific_Tag_Error = 2,
    No_Response_From_Tag = 3,
    Nonspecific_Reader_Error = 4,
    Incorrect_Password_Error = 5,
    Tag_Memory_Overrun_Error = 6,
}
}
