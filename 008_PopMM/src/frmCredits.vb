''' <summary>
''' All content and layout come from the designer file's text scroller.
''' </summary>
Public Class frmCredits

End Class
