Option Strict On
Option Explicit On

Imports System

Namespace Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class Texts
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("VelleRa.PC.Resources.Texts", GetType(Texts).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property _Label_Age() As String
            Get
                Return ResourceManager.GetString("_Label_Age", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_Age_Month() As String
            Get
                Return ResourceManager.GetString("_Label_Age_Month", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_Age_Year() As String
            Get
                Return ResourceManager.GetString("_Label_Age_Year", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_AgeMonths() As String
            Get
                Return ResourceManager.GetString("_Label_AgeMonths", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_All() As String
            Get
                Return ResourceManager.GetString("_Label_All", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_AllChildren() As String
            Get
                Return ResourceManager.GetString("_Label_AllChildren", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_BMI4A() As String
            Get
                Return ResourceManager.GetString("_Label_BMI4A", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_BMI4AZ() As String
            Get
                Return ResourceManager.GetString("_Label_BMI4AZ", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_BMIFull() As String
            Get
                Return ResourceManager.GetString("_Label_BMIFull", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_ChildrenPercentage() As String
            Get
                Return ResourceManager.GetString("_Label_ChildrenPercentage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_Cluster() As String
            Get
                Return ResourceManager.GetString("_Label_Cluster", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_EmptyGraph() As String
            Get
                Return ResourceManager.GetString("_Label_EmptyGraph", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_GraphMultiplePoints() As String
            Get
                Return ResourceManager.GetString("_Label_GraphMultiplePoints", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_GraphSinglePoint() As String
            Get
                Return ResourceManager.GetString("_Label_GraphSinglePoint", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_H4A() As String
            Get
                Return ResourceManager.GetString("_Label_H4A", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_HC4A() As String
            Get
                Return ResourceManager.GetString("_Label_HC4A", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_HCCm() As String
            Get
                Return ResourceManager.GetString("_Label_HCCm", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_Height() As String
            Get
                Return ResourceManager.GetString("_Label_Height", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_HeightCm() As String
            Get
                Return ResourceManager.GetString("_Label_HeightCm", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_L4A() As String
            Get
                Return ResourceManager.GetString("_Label_L4A", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_Length() As String
            Get
                Return ResourceManager.GetString("_Label_Length", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_LengthCm() As String
            Get
                Return ResourceManager.GetString("_Label_LengthCm", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_LengthHeightCm() As String
            Get
                Return ResourceManager.GetString("_Label_LengthHeightCm", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_LH4A() As String
            Get
                Return ResourceManager.GetString("_Label_LH4A", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_LH4AZ() As String
            Get
                Return ResourceManager.GetString("_Label_LH4AZ", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_Median() As String
            Get
                Return ResourceManager.GetString("_Label_Median", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_MM() As String
            Get
                Return ResourceManager.GetString("_Label_MM", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_MUAC4A() As String
            Get
                Return ResourceManager.GetString("_Label_MUAC4A", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_MUACCm() As String
            Get
                Return ResourceManager.GetString("_Label_MUACCm", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_ObjectInfo() As String
            Get
                Return ResourceManager.GetString("_Label_ObjectInfo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_Percentile() As String
            Get
                Return ResourceManager.GetString("_Label_Percentile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_Percentile15th() As String
            Get
                Return ResourceManager.GetString("_Label_Percentile15th", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_Percentile3rd() As String
            Get
                Return ResourceManager.GetString("_Label_Percentile3rd", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_Percentile50th() As String
            Get
                Return ResourceManager.GetString("_Label_Percentile50th", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_Percentile85th() As String
            Get
                Return ResourceManager.GetString("_Label_Percentile85th", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_Percentile97th() As String
            Get
                Return ResourceManager.GetString("_Label_Percentile97th", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_Sex() As String
            Get
                Return ResourceManager.GetString("_Label_Sex", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_SSF4A() As String
            Get
                Return ResourceManager.GetString("_Label_SSF4A", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_SSFMm() As String
            Get
                Return ResourceManager.GetString("_Label_SSFMm", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_StandardsNCHS() As String
            Get
                Return ResourceManager.GetString("_Label_StandardsNCHS", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_StandardsMELVADEX() As String
            Get
                Return ResourceManager.GetString("_Label_StandardsMELVADEX", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_TSF4A() As String
            Get
                Return ResourceManager.GetString("_Label_TSF4A", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_TSFMm() As String
            Get
                Return ResourceManager.GetString("_Label_TSFMm", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_W4A() As String
            Get
                Return ResourceManager.GetString("_Label_W4A", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_W4AZ() As String
            Get
                Return ResourceManager.GetString("_Label_W4AZ", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_W4H() As String
            Get
                Return ResourceManager.GetString("_Label_W4H", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_W4L() As String
            Get
                Return ResourceManager.GetString("_Label_W4L", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_W4LH() As String
            Get
                Return ResourceManager.GetString("_Label_W4LH", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_W4LHZ() As String
            Get
                Return ResourceManager.GetString("_Label_W4LHZ", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_Warning() As String
            Get
                Return ResourceManager.GetString("_Label_Warning", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_WeightKg() As String
            Get
                Return ResourceManager.GetString("_Label_WeightKg", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_zScore() As String
            Get
                Return ResourceManager.GetString("_Label_zScore", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Label_zScoreMean() As String
            Get
                Return ResourceManager.GetString("_Label_zScoreMean", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Msg_ComputeAnalysis() As String
            Get
                Return ResourceManager.GetString("_Msg_ComputeAnalysis", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Msg_DatabaseError() As String
            Get
                Return ResourceManager.GetString("_Msg_DatabaseError", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Msg_DeleteDataWarning() As String
            Get
                Return ResourceManager.GetString("_Msg_DeleteDataWarning", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Msg_ExitWarning() As String
            Get
                Return ResourceManager.GetString("_Msg_ExitWarning", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Msg_ExitWarningCaption() As String
            Get
                Return ResourceManager.GetString("_Msg_ExitWarningCaption", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Msg_ExportChildren() As String
            Get
                Return ResourceManager.GetString("_Msg_ExportChildren", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Msg_ExportIncludeResults() As String
            Get
                Return ResourceManager.GetString("_Msg_ExportIncludeResults", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Msg_ExportSurveys() As String
            Get
                Return ResourceManager.GetString("_Msg_ExportSurveys", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Msg_FatalError() As String
            Get
                Return ResourceManager.GetString("_Msg_FatalError", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Msg_FileError() As String
            Get
                Return ResourceManager.GetString("_Msg_FileError", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Msg_GenerateGDBReport() As String
            Get
                Return ResourceManager.GetString("_Msg_GenerateGDBReport", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Msg_GenerateMMReport() As String
            Get
                Return ResourceManager.GetString("_Msg_GenerateMMReport", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Msg_GenerateReport() As String
            Get
                Return ResourceManager.GetString("_Msg_GenerateReport", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Msg_ImportChildren() As String
            Get
                Return ResourceManager.GetString("_Msg_ImportChildren", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Msg_ImportSurveys() As String
            Get
                Return ResourceManager.GetString("_Msg_ImportSurveys", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Msg_MMChildTooOld() As String
            Get
                Return ResourceManager.GetString("_Msg_MMChildTooOld", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Msg_SaveError() As String
            Get
                Return ResourceManager.GetString("_Msg_SaveError", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Msg_SaveSurvey() As String
            Get
                Return ResourceManager.GetString("_Msg_SaveSurvey", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _MsgImport_Field() As String
            Get
                Return ResourceManager.GetString("_MsgImport_Field", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _MsgImport_ImportFailedInvalidField() As String
            Get
                Return ResourceManager.GetString("_MsgImport_ImportFailedInvalidField", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _MsgImport_ImportFailedMissingField() As String
            Get
                Return ResourceManager.GetString("_MsgImport_ImportFailedMissingField", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _MsgImport_ImportFailedStructure() As String
            Get
                Return ResourceManager.GetString("_MsgImport_ImportFailedStructure", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _MsgImport_ImportWarningFields() As String
            Get
                Return ResourceManager.GetString("_MsgImport_ImportWarningFields", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _MsgImport_ImportWarningRows() As String
            Get
                Return ResourceManager.GetString("_MsgImport_ImportWarningRows", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _MsgImport_InfoDetails() As String
            Get
                Return ResourceManager.GetString("_MsgImport_InfoDetails", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _MsgImport_Line() As String
            Get
                Return ResourceManager.GetString("_MsgImport_Line", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_95CI() As String
            Get
                Return ResourceManager.GetString("_Reports_95CI", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_95CITables() As String
            Get
                Return ResourceManager.GetString("_Reports_95CITables", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_95ConfidenceIntervals() As String
            Get
                Return ResourceManager.GetString("_Reports_95ConfidenceIntervals", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_AdminLevel() As String
            Get
                Return ResourceManager.GetString("_Reports_AdminLevel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_AgeGroups() As String
            Get
                Return ResourceManager.GetString("_Reports_AgeGroups", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_Country() As String
            Get
                Return ResourceManager.GetString("_Reports_Country", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_DateOfBirth() As String
            Get
                Return ResourceManager.GetString("_Reports_DateOfBirth", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_DateOfVisit() As String
            Get
                Return ResourceManager.GetString("_Reports_DateOfVisit", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_FirstName() As String
            Get
                Return ResourceManager.GetString("_Reports_FirstName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_GDBTitle() As String
            Get
                Return ResourceManager.GetString("_Reports_GDBTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_HC4A() As String
            Get
                Return ResourceManager.GetString("_Reports_HC4A", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_HCCm() As String
            Get
                Return ResourceManager.GetString("_Reports_HCCm", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_HCZ() As String
            Get
                Return ResourceManager.GetString("_Reports_HCZ", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_IATitle() As String
            Get
                Return ResourceManager.GetString("_Reports_IATitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_ICAPrevalencesNote() As String
            Get
                Return ResourceManager.GetString("_Reports_ICAPrevalencesNote", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_ICASingleClusterNote() As String
            Get
                Return ResourceManager.GetString("_Reports_ICASingleClusterNote", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_IsRecumbentYN() As String
            Get
                Return ResourceManager.GetString("_Reports_IsRecumbentYN", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_LastName() As String
            Get
                Return ResourceManager.GetString("_Reports_LastName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_LnHtCm() As String
            Get
                Return ResourceManager.GetString("_Reports_LnHtCm", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_Mean() As String
            Get
                Return ResourceManager.GetString("_Reports_Mean", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_MMAgeM() As String
            Get
                Return ResourceManager.GetString("_Reports_MMAgeM", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_MMCompFailure() As String
            Get
                Return ResourceManager.GetString("_Reports_MMCompFailure", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_MMID() As String
            Get
                Return ResourceManager.GetString("_Reports_MMID", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_MMNonAchievers() As String
            Get
                Return ResourceManager.GetString("_Reports_MMNonAchievers", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_MMNoteNA() As String
            Get
                Return ResourceManager.GetString("_Reports_MMNoteNA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_MMPrevFailure() As String
            Get
                Return ResourceManager.GetString("_Reports_MMPrevFailure", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_MMRowNo() As String
            Get
                Return ResourceManager.GetString("_Reports_MMRowNo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_MMTitle() As String
            Get
                Return ResourceManager.GetString("_Reports_MMTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_MUAC4A() As String
            Get
                Return ResourceManager.GetString("_Reports_MUAC4A", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_MUACZ() As String
            Get
                Return ResourceManager.GetString("_Reports_MUACZ", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_n() As String
            Get
                Return ResourceManager.GetString("_Reports_n", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_Nb() As String
            Get
                Return ResourceManager.GetString("_Reports_Nb", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_NbOedemaCases() As String
            Get
                Return ResourceManager.GetString("_Reports_NbOedemaCases", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_No() As String
            Get
                Return ResourceManager.GetString("_Reports_No", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_Note2ndSet3Months() As String
            Get
                Return ResourceManager.GetString("_Reports_Note2ndSet3Months", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_NoteOedema() As String
            Get
                Return ResourceManager.GetString("_Reports_NoteOedema", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_NoteSD() As String
            Get
                Return ResourceManager.GetString("_Reports_NoteSD", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_NoteValidZ() As String
            Get
                Return ResourceManager.GetString("_Reports_NoteValidZ", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_ObserverID() As String
            Get
                Return ResourceManager.GetString("_Reports_ObserverID", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_OedemaYN() As String
            Get
                Return ResourceManager.GetString("_Reports_OedemaYN", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_Reference() As String
            Get
                Return ResourceManager.GetString("_Reports_Reference", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_RestrictedTitle() As String
            Get
                Return ResourceManager.GetString("_Reports_RestrictedTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_Results() As String
            Get
                Return ResourceManager.GetString("_Reports_Results", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_S1Combined() As String
            Get
                Return ResourceManager.GetString("_Reports_S1Combined", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_S2Males() As String
            Get
                Return ResourceManager.GetString("_Reports_S2Males", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_S3Females() As String
            Get
                Return ResourceManager.GetString("_Reports_S3Females", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_S4ClusterCombined() As String
            Get
                Return ResourceManager.GetString("_Reports_S4ClusterCombined", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_SD() As String
            Get
                Return ResourceManager.GetString("_Reports_SD", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_SSF4A() As String
            Get
                Return ResourceManager.GetString("_Reports_SSF4A", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_SSFMm() As String
            Get
                Return ResourceManager.GetString("_Reports_SSFMm", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_SSFZ() As String
            Get
                Return ResourceManager.GetString("_Reports_SSFZ", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_StandardDeviation() As String
            Get
                Return ResourceManager.GetString("_Reports_StandardDeviation", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_StandardTitle() As String
            Get
                Return ResourceManager.GetString("_Reports_StandardTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_SurveyMY() As String
            Get
                Return ResourceManager.GetString("_Reports_SurveyMY", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_Total() As String
            Get
                Return ResourceManager.GetString("_Reports_Total", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_TSF4A() As String
            Get
                Return ResourceManager.GetString("_Reports_TSF4A", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_TSFMm() As String
            Get
                Return ResourceManager.GetString("_Reports_TSFMm", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_TSFZ() As String
            Get
                Return ResourceManager.GetString("_Reports_TSFZ", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_ValuesBasedOnNCHS() As String
            Get
                Return ResourceManager.GetString("_Reports_ValuesBasedOnNCHS", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_ValuesBasedOnMELVADEX() As String
            Get
                Return ResourceManager.GetString("_Reports_ValuesBasedOnMELVADEX", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_WtKg() As String
            Get
                Return ResourceManager.GetString("_Reports_WtKg", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_y() As String
            Get
                Return ResourceManager.GetString("_Reports_y", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_zScoresBasedOnNCHS() As String
            Get
                Return ResourceManager.GetString("_Reports_zScoresBasedOnNCHS", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Reports_zScoresBasedOnMELVADEX() As String
            Get
                Return ResourceManager.GetString("_Reports_zScoresBasedOnMELVADEX", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Value_GenderFemale() As String
            Get
                Return ResourceManager.GetString("_Value_GenderFemale", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Value_GenderMale() As String
            Get
                Return ResourceManager.GetString("_Value_GenderMale", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Value_MMObservedOn() As String
            Get
                Return ResourceManager.GetString("_Value_MMObservedOn", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Value_NA() As String
            Get
                Return ResourceManager.GetString("_Value_NA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Value_No() As String
            Get
                Return ResourceManager.GetString("_Value_No", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Value_SearchNoResults() As String
            Get
                Return ResourceManager.GetString("_Value_SearchNoResults", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Value_SearchTooManyResults() As String
            Get
                Return ResourceManager.GetString("_Value_SearchTooManyResults", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _Value_Yes() As String
            Get
                Return ResourceManager.GetString("_Value_Yes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AdditionalDataDialog_MsgInvalidID() As String
            Get
                Return ResourceManager.GetString("AdditionalDataDialog_MsgInvalidID", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GraphDialog_MMLegendA() As String
            Get
                Return ResourceManager.GetString("GraphDialog_MMLegendA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GraphDialog_MMLegendAA() As String
            Get
                Return ResourceManager.GetString("GraphDialog_MMLegendAA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GraphDialog_MMLegendNA() As String
            Get
                Return ResourceManager.GetString("GraphDialog_MMLegendNA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GraphDialog_MMLegendNAA() As String
            Get
                Return ResourceManager.GetString("GraphDialog_MMLegendNAA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GraphDialog_MMLegendNABI() As String
            Get
                Return ResourceManager.GetString("GraphDialog_MMLegendNABI", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GraphDialog_MMLegendNAR() As String
            Get
                Return ResourceManager.GetString("GraphDialog_MMLegendNAR", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GraphDialog_MsgOutOfRange() As String
            Get
                Return ResourceManager.GetString("GraphDialog_MsgOutOfRange", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IAMain_ArchivedChildren() As String
            Get
                Return ResourceManager.GetString("IAMain_ArchivedChildren", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IAMain_CancelChanges() As String
            Get
                Return ResourceManager.GetString("IAMain_CancelChanges", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IAMain_Children() As String
            Get
                Return ResourceManager.GetString("IAMain_Children", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IAMain_ChildTitle() As String
            Get
                Return ResourceManager.GetString("IAMain_ChildTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IAMain_ChildTitleNew() As String
            Get
                Return ResourceManager.GetString("IAMain_ChildTitleNew", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IAMain_ChildTitleNone() As String
            Get
                Return ResourceManager.GetString("IAMain_ChildTitleNone", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IAMain_DeleteChildren() As String
            Get
                Return ResourceManager.GetString("IAMain_DeleteChildren", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IAMain_DeleteVisits() As String
            Get
                Return ResourceManager.GetString("IAMain_DeleteVisits", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IAMain_LabelNbVisits() As String
            Get
                Return ResourceManager.GetString("IAMain_LabelNbVisits", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IAMain_MsgInvalidSex() As String
            Get
                Return ResourceManager.GetString("IAMain_MsgInvalidSex", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IAMain_SaveChild() As String
            Get
                Return ResourceManager.GetString("IAMain_SaveChild", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IAMain_SearchResults() As String
            Get
                Return ResourceManager.GetString("IAMain_SearchResults", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IAMain_VisitTitle() As String
            Get
                Return ResourceManager.GetString("IAMain_VisitTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IAMain_VisitTitleNone() As String
            Get
                Return ResourceManager.GetString("IAMain_VisitTitleNone", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IAParentDialog_FatherTitle() As String
            Get
                Return ResourceManager.GetString("IAParentDialog_FatherTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IAParentDialog_FatherTitleNew() As String
            Get
                Return ResourceManager.GetString("IAParentDialog_FatherTitleNew", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IAParentDialog_MotherTitle() As String
            Get
                Return ResourceManager.GetString("IAParentDialog_MotherTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IAParentDialog_MotherTitleNew() As String
            Get
                Return ResourceManager.GetString("IAParentDialog_MotherTitleNew", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IAVisitDialog_MsgDateExists() As String
            Get
                Return ResourceManager.GetString("IAVisitDialog_MsgDateExists", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IAVisitDialog_MsgReset() As String
            Get
                Return ResourceManager.GetString("IAVisitDialog_MsgReset", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IAVisitDialog_TitleNew() As String
            Get
                Return ResourceManager.GetString("IAVisitDialog_TitleNew", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MMDialog_MM1C1() As String
            Get
                Return ResourceManager.GetString("MMDialog_MM1C1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MMDialog_MM1C2() As String
            Get
                Return ResourceManager.GetString("MMDialog_MM1C2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MMDialog_MM1Title() As String
            Get
                Return ResourceManager.GetString("MMDialog_MM1Title", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MMDialog_MM2C1() As String
            Get
                Return ResourceManager.GetString("MMDialog_MM2C1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MMDialog_MM2C2() As String
            Get
                Return ResourceManager.GetString("MMDialog_MM2C2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MMDialog_MM2C3() As String
            Get
                Return ResourceManager.GetString("MMDialog_MM2C3", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MMDialog_MM2Title() As String
            Get
                Return ResourceManager.GetString("MMDialog_MM2Title", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MMDialog_MM3C1() As String
            Get
                Return ResourceManager.GetString("MMDialog_MM3C1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MMDialog_MM3C2() As String
            Get
                Return ResourceManager.GetString("MMDialog_MM3C2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MMDialog_MM3C3() As String
            Get
                Return ResourceManager.GetString("MMDialog_MM3C3", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MMDialog_MM3Title() As String
            Get
                Return ResourceManager.GetString("MMDialog_MM3Title", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MMDialog_MM4C1() As String
            Get
                Return ResourceManager.GetString("MMDialog_MM4C1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MMDialog_MM4C2() As String
            Get
                Return ResourceManager.GetString("MMDialog_MM4C2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MMDialog_MM4C3() As String
            Get
                Return ResourceManager.GetString("MMDialog_MM4C3", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MMDialog_MM4C4() As String
            Get
                Return ResourceManager.GetString("MMDialog_MM4C4", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MMDialog_MM4Title() As String
            Get
                Return ResourceManager.GetString("MMDialog_MM4Title", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MMDialog_MM5C1() As String
            Get
                Return ResourceManager.GetString("MMDialog_MM5C1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MMDialog_MM5C2() As String
            Get
                Return ResourceManager.GetString("MMDialog_MM5C2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MMDialog_MM5C3() As String
            Get
                Return ResourceManager.GetString("MMDialog_MM5C3", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MMDialog_MM5C4() As String
            Get
                Return ResourceManager.GetString("MMDialog_MM5C4", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MMDialog_MM5Title() As String
            Get
                Return ResourceManager.GetString("MMDialog_MM5Title", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MMDialog_MM6C1() As String
            Get
                Return ResourceManager.GetString("MMDialog_MM6C1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MMDialog_MM6C2() As String
            Get
                Return ResourceManager.GetString("MMDialog_MM6C2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MMDialog_MM6C3() As String
            Get
                Return ResourceManager.GetString("MMDialog_MM6C3", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MMDialog_MM6Title() As String
            Get
                Return ResourceManager.GetString("MMDialog_MM6Title", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NSFilterDialog_Range() As String
            Get
                Return ResourceManager.GetString("NSFilterDialog_Range", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NSFilterDialog_SelectCondition() As String
            Get
                Return ResourceManager.GetString("NSFilterDialog_SelectCondition", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NSMain_ArchivedSurveys() As String
            Get
                Return ResourceManager.GetString("NSMain_ArchivedSurveys", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NSMain_CancelChanges() As String
            Get
                Return ResourceManager.GetString("NSMain_CancelChanges", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NSMain_DeleteRecords() As String
            Get
                Return ResourceManager.GetString("NSMain_DeleteRecords", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NSMain_DeleteSurveys() As String
            Get
                Return ResourceManager.GetString("NSMain_DeleteSurveys", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NSMain_ExportFlatMultipleWarning() As String
            Get
                Return ResourceManager.GetString("NSMain_ExportFlatMultipleWarning", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NSMain_ExportPerformICA() As String
            Get
                Return ResourceManager.GetString("NSMain_ExportPerformICA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NSMain_FilterFailure() As String
            Get
                Return ResourceManager.GetString("NSMain_FilterFailure", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NSMain_ICAErrorMissingCluster() As String
            Get
                Return ResourceManager.GetString("NSMain_ICAErrorMissingCluster", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NSMain_LabelNbRecords() As String
            Get
                Return ResourceManager.GetString("NSMain_LabelNbRecords", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NSMain_NameMandatory() As String
            Get
                Return ResourceManager.GetString("NSMain_NameMandatory", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NSMain_RecordsRequired() As String
            Get
                Return ResourceManager.GetString("NSMain_RecordsRequired", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NSMain_RecordTitle() As String
            Get
                Return ResourceManager.GetString("NSMain_RecordTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NSMain_RecordTitleNone() As String
            Get
                Return ResourceManager.GetString("NSMain_RecordTitleNone", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NSMain_SaveSurvey() As String
            Get
                Return ResourceManager.GetString("NSMain_SaveSurvey", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NSMain_Surveys() As String
            Get
                Return ResourceManager.GetString("NSMain_Surveys", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NSMain_SurveyTitle() As String
            Get
                Return ResourceManager.GetString("NSMain_SurveyTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NSMain_SurveyTitleNew() As String
            Get
                Return ResourceManager.GetString("NSMain_SurveyTitleNew", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NSMain_SurveyTitleNone() As String
            Get
                Return ResourceManager.GetString("NSMain_SurveyTitleNone", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NSOptionDialog_InconsistentAgeGroups() As String
            Get
                Return ResourceManager.GetString("NSOptionDialog_InconsistentAgeGroups", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NSOptionDialog_MissigAgeGroup() As String
            Get
                Return ResourceManager.GetString("NSOptionDialog_MissigAgeGroup", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NSRecordDialog_MsgIsReported() As String
            Get
                Return ResourceManager.GetString("NSRecordDialog_MsgIsReported", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NSRecordDialog_TitleNew() As String
            Get
                Return ResourceManager.GetString("NSRecordDialog_TitleNew", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Settings_MsgAppRestartNeeded() As String
            Get
                Return ResourceManager.GetString("Settings_MsgAppRestartNeeded", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Settings_MsgErrorLoadListData() As String
            Get
                Return ResourceManager.GetString("Settings_MsgErrorLoadListData", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Settings_MsgErrorLoadSALBData() As String
            Get
                Return ResourceManager.GetString("Settings_MsgErrorLoadSALBData", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
