/*
 * Integer codes 0 to 6 selecting a GPO mode: Normal, Pulsed, and five modes named after reader and
 * connection statuses.
 */
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
/// <summary>
/// gen_code_source::enumeration_source()
/// </summary>
public enum ENUM_ImpinjAdvancedGPOMode : int
{
    Normal = 0,
    Pulsed = 1,
    Reader_Operational_Status = 2,
    LLRP_Connection_Status = 3,
    Reader_Inventory_Status = 4,
    Network_Connection_Status = 5,
    Reader_Inventory_Tags_Status = 6,
}
}
