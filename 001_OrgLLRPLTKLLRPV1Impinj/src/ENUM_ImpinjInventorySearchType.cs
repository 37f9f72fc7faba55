/*
 * Inventory search type codes 0 to 6, covering reader-selected, single or dual target,
 * suppression, no target and B-to-A variants.
 */
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
/// <summary>
/// gen_code_source::enumeration_source()
/// </summary>
public enum ENUM_ImpinjInventorySearchType : int
{
    Reader_Selected = 0,
    Single_Target = 1,
    Dual_Target = 2,
    Single_Target_With_Suppression = 3,
    No_Target = 4,
    Single_Target_BtoA = 5,
    Dual_Target_with_BtoASelect = 6,
}
}
