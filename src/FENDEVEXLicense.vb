''' <summary>
''' Names four license levels as the integer values 0 through 3.
''' </summary>
Public Enum FENDEVEXLicense As Integer
    FENDEVEXViewer = 0
    FENDEVEXBasic = 1
    FENDEVEXAdvanced = 2
    FENDEVEXPro = 3
End Enum
