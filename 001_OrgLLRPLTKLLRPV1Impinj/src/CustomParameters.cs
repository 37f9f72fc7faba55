/*
 * Declares the integer codes used by the Impinj extension types: tag chip families, encode status
 * and mode, op-spec progress actions, encode and per-data result codes, and lock privilege
 * actions. Each member has an explicit value, so renumbering a member changes the meaning of any
 * value already stored or exchanged as that integer.
 */
using Org.LLRP.LTK.LLRPV1.DataType;

namespace Org.LLRP.LTK.LLRPV1.Impinj
{
    public enum ENUM_ImpinjTagICType
    {
        /// <summary>
        /// This enum has no member with value 0, so a default-initialized field of this type holds
        /// a value that matches no name.
        /// </summary>
        Monza3 = 1,
        Monza4 = 2,
        Monza5 = 3,
        AnyGen2 = 100,
    };

    public enum ENUM_ImpinjEncodeStatus
    {
        /// <summary>
        /// This enum has members for both 0 and 1, so a default-initialized value reads as
        /// Disabled.
        /// </summary>
        Disabled = 0,
        Enabled = 1,
    };

    public enum ENUM_ImpinjEncodeMode
    {
        /// <summary>
        /// Numbering starts at 1, so default(ENUM_ImpinjEncodeMode) is not a named member.
        /// </summary>
        Batch = 1,
        Continuous = 2,
    };

    public enum ENUM_ImpinjOpSpecAction
    {
        /// <summary>
        /// No member equals 0, so an unassigned field of this type does not match any listed
        /// action.
        /// </summary>
        Op_Spec_Started = 1,
        Op_Spec_Finished = 2,
        Op_Spec_Success = 3,
        Op_Spec_Failure = 4,
        Op_Spec_SingleSuccess = 5,
        Op_Spec_SingleFailure = 6
    }

    public enum ENUM_ImpinjEncodeResultType
    {
        Success = 0,
        Success_With_Degraded_Performance = 1,
        Encode_Timeout = 2,
        Encode_Data_Cache_Empty = 3,
        Wrong_Tag_IC_Detected = 4
    }

    public enum ENUM_ImpinjLockPrivilege
    {
        No_Action = 0,
        Unlock = 1,
        Lock = 2,
        Perma_Lock = 3,
        Perma_Unlock = 4
    }

    public enum ENUM_ImpinjEncodeDataResultType
    {
        Success = 0,
        Failure = 1,
        Timeout = 2,
        Not_Attempted = 3,
        Insufficient_Power = 4,
        No_Response_From_Tag = 5,
        Incorrect_Password_Error = 6,
        Tag_Memory_Locked_Error = 7,
        Nonspecific_Tag_Error = 8,
        Nonspecific_Reader_Error = 9
    }
}
