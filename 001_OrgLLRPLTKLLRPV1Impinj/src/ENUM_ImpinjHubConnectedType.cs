/*
 * Hub connection states by integer code: Unknown 0, Disconnected 1, Connected 2.
 */
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
/// <summary>
/// gen_code_source::enumeration_source()
/// </summary>
public enum ENUM_ImpinjHubConnectedType : int
{
    Unknown = 0,
    Disconnected = 1,
    Connected = 2,
}
}
