Module GlobalDeclarations

    Friend RENVEVIAAppName As String = "Pulsation Frequency Analysis"
    Friend ProjectPathName As String = ""
    Friend EXE_Mode As Boolean = False
    Friend MessageManager As New MessageMgr
    Friend FORMMDI As MDI_Form
    Friend FORMWorkspace As Form
    Friend FORMInput As Form
    Friend FORMVisual As Form

    Friend Enum pfaAccessEnum
        pfaAccessIgnore = 0
        pfaAccessUse = 1
    End Enum

    Friend Enum analysisTypeEnum
        analysisTypeSteady = 0
        analysisTypeTransientWH = 1
    End Enum

    Friend Enum JunctionType
        Flow = 3
        BOUNDARY = 3
        Pump = 17
        PV = 17
    End Enum

    Friend Enum PumpType
        Centrifugal = 0
        FixedFlowrate = 1
        ReciprocatingGas = 6
    End Enum

    Friend Enum PDFlowrateType
        FixedSuctDisch = 1
        FixedSpeedStroke = 2
    End Enum

    Friend Enum AppNumEnum
        PumpTransientAnalysis = 9
        ReciprocatingCompressor = 20
    End Enum

    Friend Enum App_ID
        PipelineStudioapp_Id = AppNumEnum.PumpTransientAnalysis
        Compscapeapp_Id = AppNumEnum.ReciprocatingCompressor
    End Enum

    Friend Enum pulsationFreqAnalysisModeEnum
        None = 0
        NaturalFrequencyEvaluation = 1
        SteadyStatePulsation = 2
    End Enum

    Friend Enum transFilePipeEnum
        transFilePipePressureStatic
        transFilePipeMassFlow
        transFilePipeSonicVelocity
    End Enum

    Friend Enum MaxMinEnum
        MaxFlag
        MinFlag
    End Enum

    Friend Enum simEndTypeEnum
        simEndOnTime = 0
        simEndOnEvent = 1
        simEndOnDesignAlert = 2
    End Enum

    Friend Enum PrimaryWindowEnum
        WORKSPACE_WINDOW
        MODEL_DATA_WINDOW
        VISUAL_REPORT_WINDOW
        OUTPUT_WINDOW
        GRAPH_RESULTS_WINDOW
    End Enum

    Friend Enum diaChangeEnum
        diaSolverReduced
    End Enum

    Friend FORMOutput As Output_Form

    ''' <summary>
    ''' Junction kinds as the Output window's junction grids are tagged; the valves are of other
    ''' programs.
    ''' </summary>
    Friend Enum JunctionTypeEnum
        PUMP = JunctionType.Pump
        CONTROL_VALVE
        THREE_WAY_VALVE
    End Enum

End Module
