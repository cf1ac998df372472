' A contract for registering controls, switching between them, and announcing the control switched
' to.
Option Strict On
Public Interface I_Switch
    Sub Init()
    Sub AddControl(ByVal ctr As Control)
    Sub RemoveControl(ByVal ctr As Control)

    Event ControlChanged(ByVal ctr As Control)
    Sub SwitchTo(ByVal ctr As Control)

End Interface
