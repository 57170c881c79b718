Module ComponentData

    Friend PFAParameters As PFAParamsStruct
    Friend TransientControl As New TransientControlData
    Friend GasTranSettings As New SolverGasTranSettings
    Friend ParameterData As New ParameterDataClass
    Friend ScenarioMgr As New ScenarioManager
    Friend ForceSetManager As New ForceSetMgr

    Friend Structure PFAParamsStruct
        Friend Enum PulseMagnitudeType
            AutomaticallyCalculated = 0
            UserSpecified = 1
        End Enum

        Friend Enum ToleranceType
            BothAbsoluteAndRelative = 0
            EitherAbsoluteOrRelative = 1
            AbsoluteOnly = 2
            RelativeOnly = 3
        End Enum

        Friend PulsationFrequencyAnalysisMode As pulsationFreqAnalysisModeEnum
        Friend PFAPulseLocationTag As Integer
        Friend PFAPulseLocationJctIndex As Integer
        Friend PFAPulseMagnitudeType As PulseMagnitudeType
        Friend PFAPulseMagnitudeValue As Single
        Friend PFAPulseMagnitudeUnits As String
        Friend PFAUserPulseMagnitudeValue As Single
        Friend PFACutoffFequencyType As pfacutofftypeEnum
        Friend PFACutoffFrequency As Single
        Friend PFANumHeads_CutoffFreq As Single
        Friend PFAPumpSpeed_CutoffFreq As Single
        Friend PFAPumpSpeedBuffer As Single
        Friend PFAPulseSource As PFAPulseSourceEnum
        Friend PFAPumpSpeed As Single
        Friend PFAPumpNumHeads As Single
        Friend ReciprocatingCompressorTag As Integer
        Friend EvaluatingAPI618 As Boolean
        Friend MinNumFequencySamples As Integer
        Friend UsePulsationSteadying As Boolean
        Friend AllowedMismatchAvgPressure_ToleranceType As ToleranceType
        Friend AllowedMismatchAvgPressure_Absolute As Single
        Friend AllowedMismatchAvgPressure_Absolute_Units As String
        Friend AllowedMismatchAvgPressure_Relative As Single
        Friend MaximumSettlingBlocks As Integer
        Friend RevolutionsOrStepsPerSettlingBlock As Integer
        Friend SuccessiveSettlingBlocksRequired As Integer

        Friend Sub CopyMeFrom(ByVal Source As PFAParamsStruct)
            PulsationFrequencyAnalysisMode = Source.PulsationFrequencyAnalysisMode
            PFAPulseLocationTag = Source.PFAPulseLocationTag
            PFAPulseLocationJctIndex = Source.PFAPulseLocationJctIndex
            PFAPulseMagnitudeType = Source.PFAPulseMagnitudeType
            PFAPulseMagnitudeValue = Source.PFAPulseMagnitudeValue
            PFAPulseMagnitudeUnits = Source.PFAPulseMagnitudeUnits
            PFAUserPulseMagnitudeValue = Source.PFAUserPulseMagnitudeValue
            PFACutoffFequencyType = Source.PFACutoffFequencyType
            PFACutoffFrequency = Source.PFACutoffFrequency
            PFANumHeads_CutoffFreq = Source.PFANumHeads_CutoffFreq
            PFAPumpSpeed_CutoffFreq = Source.PFAPumpSpeed_CutoffFreq
            PFAPumpSpeedBuffer = Source.PFAPumpSpeedBuffer
            PFAPulseSource = Source.PFAPulseSource
            PFAPumpSpeed = Source.PFAPumpSpeed
            PFAPumpNumHeads = Source.PFAPumpNumHeads
            ReciprocatingCompressorTag = Source.ReciprocatingCompressorTag
            EvaluatingAPI618 = Source.EvaluatingAPI618
            MinNumFequencySamples = Source.MinNumFequencySamples
            UsePulsationSteadying = Source.UsePulsationSteadying
            AllowedMismatchAvgPressure_ToleranceType = Source.AllowedMismatchAvgPressure_ToleranceType
            AllowedMismatchAvgPressure_Absolute = Source.AllowedMismatchAvgPressure_Absolute
            AllowedMismatchAvgPressure_Absolute_Units = Source.AllowedMismatchAvgPressure_Absolute_Units
            AllowedMismatchAvgPressure_Relative = Source.AllowedMismatchAvgPressure_Relative
            MaximumSettlingBlocks = Source.MaximumSettlingBlocks
            RevolutionsOrStepsPerSettlingBlock = Source.RevolutionsOrStepsPerSettlingBlock
            SuccessiveSettlingBlocksRequired = Source.SuccessiveSettlingBlocksRequired
        End Sub
    End Structure

    ''' <summary>
    ''' The run's time settings. TotalTimeSteps and TimeStepSeconds are set from the results by
    ''' the run.
    ''' </summary>
    Friend Class TransientControlData
        Friend StartTime As Single
        Friend StopTime As Single
        Friend TimeUnits As String = "seconds"
        Friend TimeStepUnits As String = "seconds"
        Friend TotalTimeSteps As Integer
        Friend TimeStepSeconds As Single

        Friend ReadOnly Property StartTimeSeconds As Single
            Get
                Return Convert_To_seconds(StartTime, TimeUnits)
            End Get
        End Property

        Friend ReadOnly Property StopTimeSeconds As Single
            Get
                Return Convert_To_seconds(StopTime, TimeUnits)
            End Get
        End Property
    End Class

    Friend Class SolverGasTranSettings
        Friend GasTranBaseTimeStep As Single
    End Class

    Friend Class ParameterDataClass
        Friend SIDefault As Boolean
    End Class

    Friend Class Scenario
        Friend ReadOnlyScenarioFlag As Integer
        Friend FullPath As String = ""
    End Class

    Friend Class ScenarioManager
        Friend ActiveScenario As New Scenario
    End Class

End Module
