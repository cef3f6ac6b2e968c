''' <summary>
''' Attached to frmmain's window handle, so that every message the window gets (device changes,
''' QueryCancelAutoPlay) goes through DoAction before the default processing.
''' </summary>
Public Class SubclassHWND
    Inherits NativeWindow

    Protected Overrides Sub WndProc(ByRef m As Message)
        DoAction(m)
        MyBase.WndProc(m)
    End Sub
End Class
