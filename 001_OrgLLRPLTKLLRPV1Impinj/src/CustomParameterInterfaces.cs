/*
 * Empty marker interfaces, each derived from ICustom_Parameter, that a parameter class implements
 * to state which container may nest it. An AddCustomParameter method tests its argument with `is`
 * against its own marker. PARAM_ImpinjTagFilterVerificationConfiguration, for example, stores a
 * parameter only if it implements IImpinjTagFilterVerificationConfiguration_Custom_Param or is
 * exactly PARAM_Custom. Because these interfaces carry no members, implementing one only changes
 * where a parameter is kept. A rejected parameter ends the binary decode loop with its bits
 * unconsumed, and FromXmlNode drops it.
 */
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
    // Where a custom parameter may stand inside each Impinj message and parameter: AddCustomParameter
    // takes a parameter that implements the interface of its place.
    public interface IIMPINJ_ADD_ENCODE_DATA_Custom_Param : ICustom_Parameter { }
    /// <summary>
    /// Requests and responses have separate markers, so a parameter allowed in a request is not
    /// thereby allowed in its response.
    /// </summary>
    public interface IIMPINJ_ADD_ENCODE_DATA_RESPONSE_Custom_Param : ICustom_Parameter { }
    /// <summary>
    /// MSG_IMPINJ_ENABLE_EXTENSIONS tests against this marker. Its FromBitArray keeps reading
    /// custom parameters only while each one implements it or is plain PARAM_Custom.
    /// </summary>
    public interface IIMPINJ_ENABLE_EXTENSIONS_Custom_Param : ICustom_Parameter { }
    public interface IIMPINJ_ENABLE_EXTENSIONS_RESPONSE_Custom_Param : ICustom_Parameter { }
    public interface IIMPINJ_GET_ENCODE_DATA_CACHES_RESPONSE_Custom_Param : ICustom_Parameter { }
    public interface IIMPINJ_SAVE_SETTINGS_Custom_Param : ICustom_Parameter { }
    public interface IIMPINJ_SAVE_SETTINGS_RESPONSE_Custom_Param : ICustom_Parameter { }
    public interface IImpinjArrayVersion_Custom_Param : ICustom_Parameter { }
    public interface IImpinjBLEVersion_Custom_Param : ICustom_Parameter { }
    public interface IImpinjC1G2TransitionConfig_Custom_Param : ICustom_Parameter { }
    public interface IImpinjC1G2TransitionSingleConfig_Custom_Param : ICustom_Parameter { }
    public interface IImpinjDetailedVersion_Custom_Param : ICustom_Parameter { }
    /// <summary>
    /// PARAM_ImpinjEnableTagPopulationEstimationAlgorithm checks this marker. Its decode loop stops
    /// at the first nested custom that lacks it and is not plain PARAM_Custom, and the cursor is
    /// restored.
    /// </summary>
    public interface IImpinjEnableTagPopulationEstimationAlgorithm_Custom_Param : ICustom_Parameter { }
    public interface IImpinjEncodeDataAccessPassword_Custom_Param : ICustom_Parameter { }
    public interface IImpinjEncodeDataAlternateEPC_Custom_Param : ICustom_Parameter { }
    public interface IImpinjEncodeDataCache_Custom_Param : ICustom_Parameter { }
    public interface IImpinjEncodeDataDetailedResult_Custom_Param : ICustom_Parameter { }
    public interface IImpinjEncodeDataKillPassword_Custom_Param : ICustom_Parameter { }
    public interface IImpinjEncodeDataLockConfig_Custom_Param : ICustom_Parameter { }
    public interface IImpinjEncodeDataPCBits_Custom_Param : ICustom_Parameter { }
    public interface IImpinjEncodeDataQTConfig_Custom_Param : ICustom_Parameter { }
    public interface IImpinjEncodeDataResult_Custom_Param : ICustom_Parameter { }
    public interface IImpinjEncodeDataUserMemory_Custom_Param : ICustom_Parameter { }
    public interface IImpinjEncodeData_Custom_Param : ICustom_Parameter { }
    public interface IImpinjGGASentence_Custom_Param : ICustom_Parameter { }
    public interface IImpinjHubVersions_Custom_Param : ICustom_Parameter { }
    public interface IImpinjIntelligentAntennaManagement_Custom_Param : ICustom_Parameter { }
    public interface IImpinjLinkMonitorConfiguration_Custom_Param : ICustom_Parameter { }
    public interface IImpinjLowEncodeDataThresholdEvent_Custom_Param : ICustom_Parameter { }
    public interface IImpinjMarginReadOpSpecResult_Custom_Param : ICustom_Parameter { }
    public interface IImpinjMarginRead_Custom_Param : ICustom_Parameter { }
    public interface IImpinjOpSpecRetryCount_Custom_Param : ICustom_Parameter { }
    public interface IImpinjRFPowerSweep_Custom_Param : ICustom_Parameter { }
    public interface IImpinjRMCSentence_Custom_Param : ICustom_Parameter { }
    public interface IImpinjReportBufferConfiguration_Custom_Param : ICustom_Parameter { }
    public interface IImpinjTISpec_Custom_Param : ICustom_Parameter { }
    public interface IImpinjTSISpec_Custom_Param : ICustom_Parameter { }
    public interface IImpinjTagFilterVerificationConfiguration_Custom_Param : ICustom_Parameter { }
    public interface IImpinjTransitionConfig_Custom_Param : ICustom_Parameter { }
    public interface IImpinjTransitionReporting_Custom_Param : ICustom_Parameter { }
    public interface IImpinjTransitionSingleConfidence_Custom_Param : ICustom_Parameter { }
    public interface IImpinjTransitionSingleConfig_Custom_Param : ICustom_Parameter { }
    public interface IImpinjTransitionSingleReportData_Custom_Param : ICustom_Parameter { }
    public interface IImpinjTransitionSingleReporting_Custom_Param : ICustom_Parameter { }
    public interface IImpinjTransitionZone_Custom_Param : ICustom_Parameter { }
    public interface IImpinjTransmitPower_Custom_Param : ICustom_Parameter { }
    public interface IImpinjTruncatedReplyConfiguration_Custom_Param : ICustom_Parameter { }
    /// <summary>
    /// A class may implement several of these markers to be accepted in several places, because
    /// each container's `is` test looks only at its own interface.
    /// </summary>
    public interface IImpinjxArrayDirectionCapabilities_Custom_Param : ICustom_Parameter { }
}
