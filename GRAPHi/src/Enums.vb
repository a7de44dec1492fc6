''' <summary>Screen area of a mouse position (cGraph.GetArea); None = no area.</summary>
Public Enum tArea
    None
    GraphArea
    xAxis
    ylAxis
    yrAxis
    zLeg
End Enum

''' <summary>Outcome of a source (re)load, passed to SrcUpdate.</summary>
Public Enum tSrcLoad
    Loaded
    Cancelled
    Ruined
    Removed
End Enum

''' <summary>Window layouts of F_WinAlign.</summary>
Public Enum tAlignStyle
    horz2
    vert2
    quad
End Enum

''' <summary>The part of the screen a window takes in a layout.</summary>
Public Enum tAlignPos
    Top
    Bottom
    Left
    Right
    LeftTop
    RightTop
    LeftBot
    RightBot
End Enum

''' <summary>How the nearest point is searched when picking values.</summary>
Public Enum tPickValMode
    Normal
    Xonly
    Yonly
End Enum

Public Enum tUpdaterResult
    NoUpdate
    UpdateFound
    FailedUpdating
End Enum

''' <summary>Licence feature numbers for lic.LicFeature.</summary>
Public Enum tLicFeat
    feat_FullUpdate = 1
    feat_Mensa = 2
End Enum
