' Stands in for Microsoft Excel's constants (the Xl… enumerations of Microsoft.Office.Interop.Excel),
' with Excel's own numbers, for the members the code names.

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlDVAlertStyle
        xlValidAlertStop = 1
    End Enum

    Public Enum XlDVType
        xlValidateList = 3
        xlValidateCustom = 7
    End Enum

    Public Enum XlFormatConditionOperator
        xlBetween = 1
    End Enum

    Public Enum XlInsertShiftDirection
        xlShiftDown = -4121
    End Enum

    Public Enum XlLineStyle
        xlContinuous = 1
    End Enum

    Public Enum XlPageOrientation
        xlLandscape = 2
    End Enum

    Public Enum XlPattern
        xlPatternAutomatic = -4105
        xlPatternSolid = 1
    End Enum

    Public Enum XlThemeColor
        xlThemeColorDark1 = 1
    End Enum

    Public Enum XlVAlign
        xlVAlignCenter = -4108
        xlVAlignTop = -4160
    End Enum

End Namespace
