using System;

namespace VelleRa.BLL
{
    /// <summary>
    /// The numbers are stored as the Role column; Undefined is for users not yet assigned.
    /// </summary>
    public enum UserRole { Undefined = -1, StandardUser = 0, PowerUser = 1, Administrator = 2 };

    public enum GraphDisplayType { zScore, Percentile }

    /// <summary>
    /// Values run from 0 to 5 in order, so the numbering depends on declaration order.
    /// </summary>
    public enum MotorMilestone { MM1 = 0, MM2, MM3, MM4, MM5, MM6 };

    /// <summary>
    /// The states of each of the motor milestones individually.
    /// </summary>
    public enum MotorMilestoneState 
    { 
        NotAssessed, 
        NotAchievedBelowOrInside, 
        NotAchievedAbove, 
        Achieved, 
        AchievedAbove, 
        NotAssessedAndAbove
    };

    public enum AnthroMode { MELVADEX, NCHS };

    public static class Config
    {
        /// <summary>
        /// Flags: members combine, for example 3 means both the country and state lists.
        /// </summary>
        [Flags]
        public enum AddressList { DoNotUse = 0, UseCountryList = 1, UseStateList = 2, UseProvinceList = 4, UseDistrictList = 8 };
        public enum AddressReference { DoNotUse = 0, UseSALB, UseLists }
    }

    public enum NSCondition { 
        Equal, 
        NotEqual,
        GreaterOrEq,
        LessOrEq,
        Range }

    public enum NSAnalysisType { Standard, StandardWithFlag0, MELVADEXGlobalDatabase }


    public enum Gender {Undefined = -1, Girl = 0, Boy = 1};

    public enum Indicator {Weight4LengthOrHeight = 0,
                            Weight4Age = 1,
                            LengthOrHeight4Age = 2,
                            BMI4Age = 3,
                            HC4Age = 4,
                            MUAC4Age = 5,
                            TSF4Age = 6,
                            SSF4Age = 7};

    public enum GraphIndicator
    {
        /// <summary>
        /// Shares numbers with Indicator from 0 up; the extra Weight4Height at -1 separates height
        /// from length for weight charts.
        /// </summary>
        Weight4Height = -1,
        Weight4Length = 0,
        Weight4Age = 1,
        LengthOrHeight4Age = 2,
        BMI4Age = 3,
        HC4Age = 4,
        MUAC4Age = 5,
        TSF4Age = 6,
        SSF4Age = 7
    };

    /// <summary>
    /// Represents the different types of flags that can be assigned to a z-score according to the MELVADEX software used
    /// for anthropometric calculations.
    /// </summary>
    public enum Flag
    {
        /// <summary>
        /// No data quality issues.
        /// </summary>
        None, 
        /// <summary>
        /// Implausible z-scores for the weight-for-length and height indicator (WHZ).
        /// </summary>
        W4LHZ,
        /// <summary>
        /// Implausible z-scores for the length/height-for-age indicator (HAZ).
        /// </summary>
        LH4AZ,
        /// <summary>
        /// Implausible z-scores for the weight-for-age indicator (WAZ).
        /// </summary>
        W4AZ,
        /// <summary>
        /// Implausible z-scores for both the weight-for-length and length/height-for-age indicators (WHZ and HAZ).
        /// </summary>
        W4LHZ_LH4AZ,
        /// <summary>
        /// Implausible z-scores for both the weight-for-length and weight-for-age indicators (WHZ and WAZ).
        /// </summary>
        W4LHZ_W4AZ,
        /// <summary>
        /// Implausible z-scores for both the length/height-for-age and weight-for-age indicators (HAZ and WAZ).
        /// </summary>
        LH4AZ_W4AZ,
        /// <summary>
        /// Implausible z-scores for all 3 indicators (WHZ, HAZ and WAZ).
        /// </summary>
        W4LHZ_LH4AZ_W4AZ,
        /// <summary>
        /// Implausible z-scores for the body mass index-for-age indicator (BMI).
        /// </summary>
        BMI4AZ
    }
}
