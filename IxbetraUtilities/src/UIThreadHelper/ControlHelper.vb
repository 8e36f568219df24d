Imports System.Runtime.CompilerServices

Namespace Global.Ixbetra.UIThreadHelper
    Public Module ControlHelper
        ''' <summary>
        ''' Runs action on the thread that owns control: through Invoke when called from another
        ''' thread, else directly.
        ''' </summary>
        <Extension()>
        Public Sub UIThread(control As Control, action As Action)
            If control.InvokeRequired Then
                control.Invoke(action)
            Else
                action()
            End If
        End Sub
    End Module
End Namespace
