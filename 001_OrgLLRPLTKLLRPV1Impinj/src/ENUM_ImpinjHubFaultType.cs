/*
 * Hub fault codes: 0 means no fault, 1 to 5 are RF power faults overall and per hub, and 6 to 8
 * are other faults.
 */
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
/// <summary>
/// gen_code_source::enumeration_source()
/// </summary>
public enum ENUM_ImpinjHubFaultType : int
{
    No_Fault = 0,
    RF_Power = 1,
    RF_Power_On_Hub_1 = 2,
    RF_Power_On_Hub_2 = 3,
    RF_Power_On_Hub_3 = 4,
    RF_Power_On_Hub_4 = 5,
    No_Init = 6,
    Serial_Overflow = 7,
    Disconnected = 8,
}
}
