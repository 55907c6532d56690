' Stand-in for the Office core types (Microsoft.Office.Core): the enums that the add-in names and
' the IAccessible members that NativeMethods and ThisAddIn.ribkonum use.
Namespace Microsoft.Office.Core

    Public Enum MsoTriState
        msoFalse = 0
        msoTrue = -1
    End Enum

    Public Enum MsoTextOrientation
        msoTextOrientationHorizontal = 1
    End Enum

    Public Enum MsoChartElementType
        msoElementPrimaryCategoryAxisTitleBelowAxis = 301
        msoElementPrimaryValueAxisTitleRotated = 309
    End Enum

    Public Enum RibbonControlSize
        RibbonControlSizeRegular = 0
        RibbonControlSizeLarge = 1
    End Enum

    Public Interface IAccessible
        ReadOnly Property accChildCount As Integer
        ReadOnly Property accName(Optional varChild As Object = Nothing) As String
        ReadOnly Property accRole(Optional varChild As Object = Nothing) As Object
        ReadOnly Property accState(Optional varChild As Object = Nothing) As Object
        Sub accLocation(ByRef pxLeft As Integer, ByRef pyTop As Integer, ByRef pcxWidth As Integer, ByRef pcyHeight As Integer, Optional varChild As Object = Nothing)
    End Interface

End Namespace
