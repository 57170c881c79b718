''' <summary>
''' Holds the program-wide state the other modules share: the model's folder, references to the main
''' forms, managers created when the module first loads, and the enums that give meaning to stored
''' numeric codes. Because this is a standard module, LoadModel's SetGlobal can reach its fields by
''' name, so a model line such as TransOutFile.FileName = out.txt changes them directly. The form
''' references stay Nothing until other code assigns them.
''' </summary>
Module GlobalDeclarations

    Friend RENVEVIAAppName As String = "Pulsation Frequency Analysis"
    ''' <summary>
    ''' LoadModel fills this with the model file's folder, and a Results line's file name is joined
    ''' to it.
    ''' </summary>
    Friend ProjectPathName As String = ""
    Friend EXE_Mode As Boolean = False
    ''' <summary>
    ''' Created when the module is first used, so it exists before any form asks for it.
    ''' </summary>
    Friend MessageManager As New MessageMgr
    ''' <summary>
    ''' FORMMDI and the form fields below are Nothing until assigned; the graph window reaches the
    ''' graph list through FORMMDI.
    ''' </summary>
    Friend FORMMDI As MDI_Form
    Friend FORMWorkspace As Form
    Friend FORMInput As Form
    Friend FORMVisual As Form
    Friend FormGraphTabber As GraphTabber_Form

    Friend Enum pfaAccessEnum
        pfaAccessIgnore = 0
        pfaAccessUse = 1
    End Enum

    Friend Enum analysisTypeEnum
        analysisTypeSteady = 0
        analysisTypeTransientWH = 1
    End Enum

    ''' <summary>
    ''' Names share values here: Flow and BOUNDARY are both 3, and Pump and PV are both 17. Parsing
    ''' either name gives the same number, and turning 3 back into text may give either name.
    ''' </summary>
    Friend Enum JunctionType
        Flow = 3
        BOUNDARY = 3
        Pump = 17
        PV = 17
        optjctTypeCostValve = 35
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
        ''' <summary>
        ''' Each App_ID equals its AppNumEnum value, 9 and 20, so the two enums convert into each
        ''' other without a table.
        ''' </summary>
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

    ' The run's results file, an object: the code reads it in With blocks.
    Friend TransOutFile As New TransOutFileClass

    ' The force-file export.
    Friend ForceFilePipeStressSoftwareName As String = ""
    Friend FormGlobalMesssage As New Cancel_Form
    Friend StartNodeColorLight As Color = Color.FromArgb(204, 255, 204)
    Friend EndNodeColorLight As Color = Color.FromArgb(255, 214, 214)

    ''' <summary>
    ''' The model file's name, which heads exported files.
    ''' </summary>
    Friend ReadOnly Property ProjectName As String
        Get
            ' Empty until LoadModel has set ModelFileName.
            Return IO.Path.GetFileName(ModelFileName)
        End Get
    End Property

    ''' <summary>
    ''' The pipe-stress program a force file is written for. CAESAR II is 0: it alone writes
    ''' negative forces with one digit fewer.
    ''' </summary>
    Friend Enum forceExportFileTypeEnum
        forceExportFileTypeCAESARII = 0
        ''' <summary>
        ''' The members after the first count on from 0, taking 1, 2 and 3 in order.
        ''' </summary>
        forceExportFileTypeTRIFLEX
        forceExportFileTypeROHR2
        forceExportFileTypeAutoPIPE
    End Enum

    Friend Enum forceAnalysisTypeEnum
        analysisTypeSpectrum = 0
        analysisTypeTimeHistory
    End Enum

    Friend Enum frictionModels
        frictionAbsolute = 0
    End Enum

    ' The Excel export.
    Friend ExcelExportMgr As New ExcelExportManager
    Friend LanguageObj As New LanguageText

    Friend Enum LangGroupEnum
        langgroupGENERAL
        langgroupSOLUTION_INFO
        langgroupSYSTEM_PROPERTIES
    End Enum

    Friend Enum MultiScenErrorEnum
        multiscenerrorNone
        multiscenerrorNoOutputFile
        multiscenerrorBadOutputFile
    End Enum

    Friend Enum PressureAmbientLocationEnum
        UseElevation
    End Enum

    Friend Enum optobjCostTypeEnum
        optobjCostTypeMaterial = 1
        optobjCostTypeInstallation = 2
        optobjCostTypeMaintenance = 3
        optobjCostTypeOperation = 4
        optobjCostTypeFlowVolume = 5
        optobjCostTypeInnerSurface = 6
        optobjCostTypePipeWeight = 7
        optobjCostTypePipeFluidWeight = 8
        optobjCostTypeDowntime = 9
    End Enum

    Friend Enum VariablePropsConstants
        vpOFF = 0
        vpACTIVE = 1
        vpSOLIDSONLY = 2
        vpCOMPLEX = 3
    End Enum

    Friend Enum TFLOAT
        ''' <summary>
        ''' The brackets let the keywords False and True serve as member names.
        ''' </summary>
        [FALSE] = 0
        [TRUE] = 1
    End Enum

    Friend Enum FluidLibraryConstants
        RENVEVIA_STANDARD
        HARLEM
        CHEMPAK
        CHEMPAK_MIX
        ASME_STEAM_WATER
        BAYER_LIQUOR
        REFPROP
        REFPROP_MIX
    End Enum

    Friend Enum FluidVariablesEnum
        VAR_PT
        VAR_PH
        VAR_SOLID
    End Enum

    Friend FORMOutput As Output_Form

    ''' <summary>
    ''' Junction kinds as the Output window's junction grids are tagged; the valves are of other
    ''' programs.
    ''' </summary>
    Friend Enum JunctionTypeEnum
        PUMP = JunctionType.Pump
        ''' <summary>
        ''' CONTROL_VALVE continues from PUMP's 17, so it is 18 and THREE_WAY_VALVE is 19.
        ''' </summary>
        CONTROL_VALVE
        THREE_WAY_VALVE
    End Enum

End Module
