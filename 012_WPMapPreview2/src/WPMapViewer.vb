''' <summary>
''' Forwards map loading, unloading, per-frame rendering and resizing to a cRenderer built on this
''' control's handle; Initialize must run first, and Render does nothing after UnloadWorld until
''' LoadMap runs.
''' </summary>
Public Class WPMapViewer

    Private Render_S As cRenderer

    Private Unloading As Boolean

    Public Sub Initialize()
        Render_S = New cRenderer(Me.Handle)
        Unloading = False

    End Sub
    Public Sub LoadMap(ByVal filename As String)
        Unloading = False
        Render_S.LoadMap(filename)

    End Sub
    Public Sub UnloadWorld()
        Unloading = True
        Render_S.UnloadAll()

    End Sub
    Public Sub Render()
        If Unloading = False Then Render_S.Run()
    End Sub

    Public Sub ResizeWnd()
        Render_S.Ex.ResizeDevice()
    End Sub
End Class
