/*
 * QT data profile codes: Unknown 0, Private 1, Public 2.
 */
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
/// <summary>
/// gen_code_source::enumeration_source()
/// </summary>
public enum ENUM_ImpinjQTDataProfile : int
{
    Unknown = 0,
    Private = 1,
    Public = 2,
}
}
