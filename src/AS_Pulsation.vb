Imports System.Diagnostics.CodeAnalysis
Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraEditors
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class AS_Pulsation
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The designer regenerates these declarations, so hand edits here can be lost the next time
    ''' the control is saved in the designer. Each field is declared WithEvents so that Handles
    ''' clauses in other parts of this partial class attach to it automatically. Renaming or
    ''' removing a field breaks those Handles clauses at compile time.
    ''' </summary>
    Friend WithEvents FRM_PulsationSummary As GroupBox
    Friend WithEvents LBL_Pulsation_UpdateSummaryInfo As Label
    Friend WithEvents FRM_MinSimulationDuration As GroupBox
    Friend WithEvents LBL_Pulsation_CurrentMaxSamples As Label
    Friend WithEvents LBL_Pulsation_CurrentDuration As Label
    Friend WithEvents LBL_Pulsation_ReqForMinSamples As Label
    Friend WithEvents FRM_MinSections As GroupBox
    Friend WithEvents LBL_Pulsation_CurrentMaxFreq As Label
    Friend WithEvents LBL_Pulsation_CurrentSections As Label
    Friend WithEvents LBL_Pulsation_ReqForCutoff As Label
    ''' <summary>
    ''' This button is a DevExpress SimpleButton, while BTN_Help_ExcitationRPMScenario is a standard
    ''' Windows Forms Button. Code that casts or styles buttons must allow for both types.
    ''' </summary>
    Friend WithEvents BTN_Pulsation_UpdateSectionsAndDuration As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents FRM_Pulsation_FrequencyAnalysis As GroupBox
    Friend WithEvents LBL_Pulsation_MinSamples As Label
    Friend WithEvents FRM_PulseLocation As GroupBox
    Friend WithEvents LBL_Pulsation_NoFlowJct As Label
    Friend WithEvents CMB_PulseLocation As RENVEVIAComboBox
    Friend WithEvents LBL_PulseLocation As Label
    Friend WithEvents FRM_PulseMagnitude As GroupBox
    Friend WithEvents LBL_PeakMagValue As Label
    Friend WithEvents LBL_NotePulseAdditive As Label
    Friend WithEvents LBL_PulseMagUnits As Label
    Friend WithEvents TXT_PulseMagUserValue As TextBox
    Friend WithEvents OPT_PulseMagUser As RadioButton
    Friend WithEvents OPT_PulseMagAuto As RadioButton
    Friend WithEvents FRM_PulsationSource As GroupBox
    Friend WithEvents FRM_ArtificialPulsationResolution As GroupBox
    Friend WithEvents CHK_UsePulsationResolution As CheckBox
    Friend WithEvents IMG_ArtificialTransientResolution As PictureBox
    Friend WithEvents LBL_UseATRStronglyRecommended As Label
    Friend WithEvents FRM_FreqAnalysisMode As GroupBox
    Friend WithEvents OPT_Mode_NaturalFreqEval As RadioButton
    Friend WithEvents OPT_Mode_None As RadioButton
    Friend WithEvents OPT_Mode_SSPulsation As RadioButton
    Friend WithEvents OPT_Other As RadioButton
    Friend WithEvents OPT_RecipCompressor As RadioButton
    Friend WithEvents LBL_CompressorRPM As Label
    Friend WithEvents TXT_PDCompressorRPM As TextBox
    Friend WithEvents LBL_CompressorSpeed As Label
    Friend WithEvents CHK_EvaluateWithAPI618 As CheckBox
    Friend WithEvents PNL_Advanced As RENVEVIAPanelXpand
    Friend WithEvents FRM_BlockIterLimits As GroupBox
    Friend WithEvents LBL_RevsOrStepsPerBlock As Label
    Friend WithEvents TXT_RevsOrStepsPerBlock As TextBox
    Friend WithEvents LBL_SuccessiveBlocksRequired As Label
    Friend WithEvents TXT_SuccessiveBlocksRequired As TextBox
    Friend WithEvents LBL_MaxNumberOfBlocks As Label
    Friend WithEvents TXT_MaxNumberOfBlocks As TextBox
    Friend WithEvents FRM_AvgPressureTolerance As GroupBox
    Friend WithEvents CMB_AvgPressure_ToleranceType As RENVEVIAComboBox
    Friend WithEvents TXT_ToleranceAvgPressure_Relative_Unit As Label
    Friend WithEvents TXT_ToleranceAvgPressure_Relative As TextBox
    Friend WithEvents LBL_ToleranceAvgPressure_Absolute As Label
    Friend WithEvents LBL_ToleranceAvgPressure_Relative As Label
    Friend WithEvents TXT_ToleranceAvgPressure_Absolute As TextBox
    Friend WithEvents CMB_ToleranceAvgPressure_Absolute_Units As RENVEVIAUnitComboBox
    Friend WithEvents CMB_Compressor As RENVEVIAComboBox
    Friend WithEvents LBL_Compressor As Label
    Friend WithEvents FRM_CutoffFrequency As GroupBox
    Friend WithEvents LBL_CutoffFreqUnits As Label
    Friend WithEvents OPT_EstimateCutOffFreq As RadioButton
    Friend WithEvents TXT_CutoffFrequency As TextBox
    Friend WithEvents OPT_CutoffFreqUser As RadioButton
    Friend WithEvents LBL_CutoffFreqPumpSpeedUnits As Label
    Friend WithEvents LBL_CutoffFreqSpeedBufferUnits As Label
    Friend WithEvents LBL_CutoffFreqSpeedBuffer As Label
    Friend WithEvents TXT_CutoffFreqSpeedBuffer As TextBox
    Friend WithEvents TXT_CutoffFreqPumpSpeed As TextBox
    Friend WithEvents LBL_CutoffFreqPumpSpeed As Label
    Friend WithEvents LBL_MinPumpRPMUnits As Label
    Friend WithEvents TXT_MinPumpRPM As TextBox
    Friend WithEvents LBL_MinPumpSpeed As Label
    Friend WithEvents CMB_StrokeUnits As RENVEVIAUnitComboBox
    Friend WithEvents CMB_BoreUnits As RENVEVIAUnitComboBox
    Friend WithEvents TXT_Stroke As TextBox
    Friend WithEvents LBL_Stroke As Label
    Friend WithEvents TXT_Bore As TextBox
    Friend WithEvents LBL_Bore As Label
    Friend WithEvents TXT_CutoffFreqNumHeads As TextBox
    Friend WithEvents LBL_CutoffFreqPDPumpHeads As Label
    Friend WithEvents CMB_RodLengthUnits As RENVEVIAUnitComboBox
    Friend WithEvents TXT_RodLength As TextBox
    ''' <summary>
    ''' Label9 and Label3 keep their default designer names, so any code or Handles clause that
    ''' refers to them has to use these exact names.
    ''' </summary>
    Friend WithEvents Label9 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents CMB_DischargePressureUnits As RENVEVIAUnitComboBox
    Friend WithEvents CMB_SuctionPressureUnits As RENVEVIAUnitComboBox
    Friend WithEvents TXT_DischargePressure As TextBox
    Friend WithEvents LBL_PressureDischarge As Label
    Friend WithEvents TXT_SuctionPressure As TextBox
    Friend WithEvents LBL_PressureSuction As Label
    Friend WithEvents TXT_Clearance As TextBox
    Friend WithEvents LBL_Clearance As Label
    Friend WithEvents LBL_StrokeVSRodWarning As Label
    Friend WithEvents LBL_ExcitationRPMScenariosNote As Label
    Friend WithEvents TXT_ExcitationRPMNumberOfHeads As TextBox
    Friend WithEvents LBL_ExcitationRPMNumberOfHeads As Label
    Friend WithEvents FRM_AdvancedPulseProperties As GroupBox
    Friend WithEvents FRM_RecipPumpSummaryReadOnly As GroupBox
    Friend WithEvents LBL_ReadOnlyRodLength As Label
    Friend WithEvents LBL_ReadOnlyBore As Label
    Friend WithEvents LBL_ReadOnlyStroke As Label
    Friend WithEvents LBL_ReadOnlyDischargePressure As Label
    Friend WithEvents LBL_ReadOnlyClearance As Label
    Friend WithEvents LBL_ReadOnlySuctionPressure As Label

#Region " Local Reference Variables........."

    ''' <summary>
    ''' The three read-only properties in this region expose their backing fields to code in the
    ''' same assembly; having no setter, none of them can be used to replace the field it returns.
    ''' </summary>
    Friend ReadOnly Property PulsationWorkData As AnalysisSetup.PulsationData
        Get
            ' Returns the field directly with no check or conversion, so the caller sees whatever
            ' the field holds at the moment of the call.
            Return localPFAData
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as PulsationWorkData, applied to localTransientData.
    ''' </summary>
    Friend ReadOnly Property TransientWorkData As AnalysisSetup.TransientData
        Get
            Return localTransientData
        End Get
    End Property

    ''' <summary>
    ''' Same pattern again for localPipeSectioningData; none of the three getters has side effects,
    ''' so they can be called repeatedly and in any order.
    ''' </summary>
    Friend ReadOnly Property SectioningWorkData As AnalysisSetup.PipeSectioningData
        Get
            Return localPipeSectioningData
        End Get
    End Property

#End Region

End Class
