/*
 * Result codes for reading block permalock status: 0 is Success, and 1 to 5 name tag, reader,
 * password and memory-overrun errors.
 */
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
/// <summary>
/// gen_code_source::enumeration_source()
/// </summary>
public enum ENUM_ImpinjGetBlockPermalockStatusResultType : int
{
    Success = 0,
    Nonspecific_Tag_Error = 1,
    No_Response_From_Tag = 2,
    Nonspecific_Reader_Error = 3,
    Incorrect_Password_Error = 4,
    Tag_Memory_Overrun_Error = 5,
}
}
