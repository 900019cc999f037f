''' <summary>
''' All controls, including PointsTextBox, are set up in the designer part.
''' </summary>
Public Class frmPointsDat

End Class
