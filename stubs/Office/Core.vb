' Stand-in for Microsoft.Office.Core (the Office core type library): only the enums DalmeVex names.
Namespace Microsoft.Office.Core
    Public Enum MsoTriState
        msoTrue = -1
        msoFalse = 0
    End Enum

    Public Enum MsoShapeType
        msoFormControl = 8
        msoComment = 4
        msoLinkedOLEObject = 10
        msoPicture = 13
        msoTextBox = 17
        msoTable = 19
        msoInk = 22
    End Enum

    Public Enum MsoShadowType
        msoShadow21 = 21
    End Enum

    Public Enum RibbonControlSize
        RibbonControlSizeRegular = 0
        RibbonControlSizeLarge = 1
    End Enum
End Namespace
