/*
 * Result codes for reading QT configuration: 0 is Success, and 1 to 4 are tag, no-response, reader
 * and password errors.
 */
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
/// <summary>
/// gen_code_source::enumeration_source()
/// </summary>
public enum ENUM_ImpinjGetQTConfigResultType : int
{
    Success = 0,
    Nonspecific_Tag_Error = 1,
    No_Response_From_Tag = 2,
    Nonspecific_Reader_Error = 3,
    Incorrect_Password_Error = 4,
}
}
