using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
/// <summary>
/// gen_code_source::enumeration_source()
/// </summary>
public enum ENUM_ImpinjAntennaPolarizationType : int
{
    /// <summary>
    /// Linear Horizontal or X
    /// </summary>
    LinearHorizontal = 0,
    /// <summary>
    /// Linear Vertical or Y
    /// </summary>
    LinearVertical = 1,
    /// <summary>
    /// These values are the wire codes, so keep 2 and 3 as they are.
    /// </summary>
    CircularRight = 2,
    CircularLeft = 3,
}
}
