''' <summary>
''' The plug-in's modes and stick speed sets.
''' </summary>
Public Class XBoxEnums
    Public Enum ControlMode
        PendantMode
        MouseMode
        SetupMode
    End Enum

    Public Enum StickSpeedGroup
        one
        two
    End Enum
End Class

''' <summary>
''' The parts of the pad a mapping diagram box belongs to.
''' </summary>
Public Enum PadPart
    LeftBumper
    RightBumper
    LeftStick
    RightStick
    DPad
    Face
    BackStart
End Enum

''' <summary>
''' The kinds of entry in the overlay's quick menu.
''' </summary>
Public Enum QuickItemKind
    JogStep
    SpeedSet
    Velocity
End Enum

''' <summary>
''' The pad inputs the quick menu understands.
''' </summary>
Public Enum MenuInput
    Up
    Down
    Left
    Right
    BigLeft
    BigRight
    Activate
    Display
    Close
End Enum
