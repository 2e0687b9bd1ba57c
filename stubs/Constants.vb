' Stand-in for the grid control's constants and its custom-cell appearance, with only the names
' Form1 uses. The numbers are this stand-in's own; 0 is each setting's default.
Namespace FPSpreadADO

    Public Enum ActionConstants
        ActionSort = 25
        ActionVModeRefresh = 26
    End Enum

    Public Enum CellTypeConstants
        CellTypeEdit = 0
        CellTypeDate = 1
        CellTypeCurrency = 2
        CellTypeNumber = 3
        CellTypePercent = 4
        CellTypePic = 5
        CellTypeStaticText = 6
        CellTypeTime = 7
        CellTypeButton = 8
        CellTypeComboBox = 9
        CellTypePicture = 10
        CellTypeCheckBox = 11
        CellTypeOwnerDrawn = 12
        CellTypeCustom = 13
    End Enum

    ' 0 shows no indicator; 2, the descending one, is set by a header click.
    Public Enum ColUserSortIndicatorConstants
        ColUserSortIndicatorAscending = 1
    End Enum

    Public Enum CursorStyleConstants
        CursorStyleDefault = 0
        CursorStyleArrow = 1
    End Enum

    Public Enum MergeConstants
        MergeNone = 0
        MergeAlways = 1
    End Enum

    Public Enum OperationModeConstants
        OperationModeReadOnly = 1
    End Enum

    ' Bit 2 is the vertical bar; the default, 3, shows both.
    Public Enum ScrollBarsConstants
        ScrollBarsVertical = 2
    End Enum

    Public Enum SortByConstants
        SortByRow = 0
        SortByCol = 1
    End Enum

    Public Enum SortKeyOrderConstants
        SortKeyOrderAscending = 1
        SortKeyOrderDescending = 2
    End Enum

    Public Enum TypeDateFormatConstants
        TypeDateFormatMMDDYY = 0
    End Enum

    ' 0 is left, 1 right.
    Public Enum TypeHAlignConstants
        TypeHAlignCenter = 2
    End Enum

    ' 0 is top, 1 bottom.
    Public Enum TypeVAlignConstants
        TypeVAlignCenter = 2
    End Enum

    Public Enum UserColActionConstants
        UserColActionDefault = 0
        UserColActionSort = 1
    End Enum

    Public Enum VScrollSpecialTypeConstants
        VScrollSpecialTypeDefault = 0
    End Enum

    Public Enum ValueStatusConstants
        ValueStatusOK = 0
        ValueStatusError = 1
        ValueStatusEmpty = 2
    End Enum

    Public Enum ValueTypeConstants
        ValueTypeLong = 0
        ValueTypeDouble = 1
    End Enum

    ''' <summary>
    ''' How a custom cell is to look; ForeColor is an ARGB integer.
    ''' </summary>
    Public Class CTAppearance
        Public ForeColor As Integer
    End Class

End Namespace
