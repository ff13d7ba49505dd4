' Stand-in for the enums of Microsoft.Office.Interop.Excel (Excel's COM interop), only the values GCompra uses.
Namespace Global.Microsoft.Office.Interop.Excel

    Public Enum Constants
        xlNone = -4142
        xlCenter = -4108
        xlLeft = -4131
        xlRight = -4152
        xlBoth = 1
        xlAutomatic = -4105
    End Enum

    Public Enum XlDirection
        xlDown = -4121
    End Enum

    Public Enum XlSortOn
        xlSortOnValues = 0
    End Enum

    Public Enum XlSortOrder
        xlAscending = 1
    End Enum

    Public Enum XlSortDataOption
        xlSortNormal = 0
    End Enum

    Public Enum XlYesNoGuess
        xlYes = 1
    End Enum

    Public Enum XlSortMethod
        xlPinYin = 1
    End Enum

    Public Enum XlBordersIndex
        xlDiagonalDown = 5
        xlDiagonalUp = 6
        xlEdgeLeft = 7
        xlEdgeTop = 8
        xlEdgeBottom = 9
        xlEdgeRight = 10
        xlInsideVertical = 11
        xlInsideHorizontal = 12
    End Enum

    Public Enum XlLineStyle
        xlContinuous = 1
    End Enum

    Public Enum XlBorderWeight
        xlThin = 2
    End Enum

    Public Enum XlHAlign
        xlHAlignCenter = -4108
    End Enum

    Public Enum XlPrintLocation
        xlPrintNoComments = -4142
    End Enum

    Public Enum XlPageOrientation
        xlPortrait = 1
    End Enum

    Public Enum XlPaperSize
        xlPaperLetter = 1
    End Enum

    Public Enum XlOrder
        xlDownThenOver = 1
    End Enum

    Public Enum XlPrintErrors
        xlPrintErrorsDisplayed = 0
    End Enum

End Namespace
