''' <summary>
''' The SolidWorks API constants that SW_LateBind names, with SolidWorks' own values.
''' </summary>
Namespace SwConst

    Public Enum swComponentVisibilityState_e
        swComponentHidden = 0
        swComponentVisible = 1
    End Enum

    Public Enum swOpenDocOptions_e
        swOpenDocOptions_Silent = 1
    End Enum

    Public Enum swSaveAsOptions_e
        swSaveAsOptions_Silent = 1
    End Enum

    Public Enum swUserPreferenceDoubleValue_e
        swSTLDeviation = 0
        swSTLAngleTolerance = 0
    End Enum

    Public Enum swUserPreferenceIntegerValue_e
        swDxfVersion = 0
        swDxfOutputNoScale = 0
        swStepAP = 0
    End Enum

    Public Enum swUserPreferenceStringValue_e
        swFileSaveAsCoordinateSystem = 0
    End Enum

    Public Enum swUserPreferenceToggle_e
        swIGESComponentsIntoOneFile = 0
        swIGESExportAsWireframe = 0
        swIGESExportFreeCurves = 0
        swIGESExportSketchEntities = 0
        swIGESExportSolidAndSurface = 0
        swIGESHighTrimCurveAccuracy = 0
        swSTLBinaryFormat = 0
        swSTLCheckForInterference = 0
        swSTLComponentsIntoOneFile = 0
        swSTLDontTranslateToPositive = 0
    End Enum
End Namespace
