''' <summary>The program's own images. Their art is not in the sources, so each is a blank placeholder.</summary>
Public Module ImageResources
    ''' <summary>The popup's background</summary>
    Public ReadOnly Property Box() As Image
        Get
            Return New Bitmap(1, 1)
        End Get
    End Property
End Module
