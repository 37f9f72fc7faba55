using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
/// <summary>
/// gen_code_source::enumeration_source()
/// </summary>
public enum ENUM_ImpinjAuthenticateResultType : int
{
    /// <summary>
    /// These values are the wire codes. Only 0 means success.
    /// </summary>
    Success = 0,
    Insufficient_Power = 1,
    Not_Supported_Error = 2,
    Nonspecific_Tag_Error = 3,
    Nonspecific_Reader_Error = 4,
    /// <summary>
    /// Tag did not reply
    /// </summary>
    No_Response_From_Tag = 5,
}
}
