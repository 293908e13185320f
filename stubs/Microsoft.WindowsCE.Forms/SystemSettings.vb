' Stand-in for the device framework's screen settings: the stand-in screen's orientation is
' held for the running process; no real screen is turned.
Public Enum ScreenOrientation
    Angle0
    Angle90
    Angle180
    Angle270
End Enum

Public NotInheritable Class SystemSettings
    Public Shared ScreenOrientation As ScreenOrientation
End Class
