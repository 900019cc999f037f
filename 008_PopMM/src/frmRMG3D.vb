''' <summary>
''' Hosts the MapPreviewer control, which is initialized as soon as its window handle exists.
''' LoadARMG then loads a map file from under appPath, loads models and renders, in that order.
''' </summary>
Public Class frmRMG3D

    Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.


    End Sub

    Public Sub LoadARMG()
        MapPreviewer.LoadMap(AppPaths.appPath & bb.vl)
        MapPreviewer.LoadModels()
        MapPreviewer.Render()

    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        ' The close button only hides the form, so the same instance can be shown and loaded
        ' again.
        Me.Visible = False
    End Sub

    Private Sub frmRMG3D_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub MapPreviewer_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MapPreviewer.HandleCreated
        MapPreviewer.Initialize()
    End Sub

    Private Sub frmRMG3D_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        MapPreviewer.Refresh()
    End Sub
End Class
