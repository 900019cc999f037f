' Stand-in for the designer-generated resources, whose images did not come with the source:
' defaultCheck and defaultUncheck are blank 14 x 14 placeholder images.
Namespace My.Resources

    Friend Module Resources

        Friend ReadOnly Property defaultCheck() As Global.System.Drawing.Bitmap
            Get
                Return New Global.System.Drawing.Bitmap(14, 14)
            End Get
        End Property

        Friend ReadOnly Property defaultUncheck() As Global.System.Drawing.Bitmap
            Get
                Return New Global.System.Drawing.Bitmap(14, 14)
            End Get
        End Property
    End Module
End Namespace
