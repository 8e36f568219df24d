' Lists the styles a button can be drawn in; there is only one.
Namespace Devices
    Public Enum ButtonStyle
        WindowsStandard
    End Enum
End Namespace
