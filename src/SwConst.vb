''' <summary>
''' The SolidWorks API constants that SW_LateBind names, with SolidWorks' own values.
''' </summary>
Namespace SwConst

    ''' <summary>
    ''' Each member's number must equal SolidWorks' own value for that state; the names alone do not
    ''' make the match, so a wrong number silently picks the other state.
    ''' </summary>
    Public Enum swComponentVisibilityState_e
        swComponentHidden = 0
        swComponentVisible = 1
    End Enum

    Public Enum swOpenDocOptions_e
        swOpenDocOptions_Silent = 1
    End Enum

    ''' <summary>
    ''' Save-as and open options are separate enums that both give Silent the value 1.
    ''' </summary>
    Public Enum swSaveAsOptions_e
        swSaveAsOptions_Silent = 1
    End Enum

    Public Enum swUserPreferenceDoubleValue_e
        swSTLDeviation = 2
        swSTLAngleTolerance = 3
    End Enum

    ''' <summary>
    ''' The values are not contiguous, so each member carries its own number; adding or reordering
    ''' members never shifts the others.
    ''' </summary>
    Public Enum swUserPreferenceIntegerValue_e
        swDxfVersion = 0
        swDxfOutputNoScale = 136
        swStepAP = 75
    End Enum

    Public Enum swUserPreferenceStringValue_e
        swFileSaveAsCoordinateSystem = 16
    End Enum

    ''' <summary>
    ''' The numbers, not the order of listing, decide which preference a member means.
    ''' </summary>
    Public Enum swUserPreferenceToggle_e
        swIGESComponentsIntoOneFile = 109
        swIGESExportAsWireframe = 186
        swIGESExportFreeCurves = 185
        swIGESExportSketchEntities = 108
        swIGESExportSolidAndSurface = 184
        swIGESHighTrimCurveAccuracy = 107
        swSTLBinaryFormat = 69
        swSTLCheckForInterference = 73
        swSTLComponentsIntoOneFile = 72
        swSTLDontTranslateToPositive = 71
    End Enum
End Namespace
